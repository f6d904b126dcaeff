Namespace RetrieveLinks

''' <summary>
''' What Execute retrieves: links whose relationship label, read from the selected entry's side, equals
''' LinkRelationShip, or every link for the marker "&lt;any relationship&gt;"; with ReverseRelationship, links
''' whose reverse label equals it too. Saved as XML with the workflow.
''' </summary>
Public Class RetrievalOptions

    Public Property LinkRelationShip As String = "<any relationship>"
    Public Property ReverseRelationship As Boolean

End Class

End Namespace
