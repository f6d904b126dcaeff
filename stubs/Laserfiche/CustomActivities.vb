' Stand-in for the workflow SDK's Laserfiche.Custom.Activities: the base classes of a custom activity and of its
' designer proxy, and the serializer that saves a proxy's properties as XML.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Workflow.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports Laserfiche.Workflow.Activities

Namespace Laserfiche.Custom.Activities

    Public Class CustomSingleEntryActivity
        Inherits Activity

        Public Property EntryInformation As EntryInformation82

        ''' <summary>Host-facing: what TrackInformation and TrackError recorded, in order.</summary>
        Public ReadOnly Property TrackedMessages As New List(Of String)

        Protected Function GetEntryInformation(executionContext As ActivityExecutionContext) As EntryInformation82
            Return EntryInformation
        End Function

        Protected Sub TrackInformation(message As String)
            TrackedMessages.Add("Information: " & message)
        End Sub

        Protected Sub TrackError(exception As Exception)
            TrackedMessages.Add("Error: " & exception.Message)
        End Sub
    End Class

    Public Class CustomSingleEntryActivityProxy
        Private Const EntryInformationPropertyName As String = "EntryInformation"

        ''' <summary>Host-facing: raised by OnPropertyChanged.</summary>
        Public Event PropertyChanged As PropertyChangedEventHandler

        Public Overridable Property EntryInformation As EntryInformation82

        Protected Sub OnPropertyChanged(propertyName As String, oldValue As Object, newValue As Object)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Public Overridable Function GetPropertyNames() As ReadOnlyCollection(Of String)
            Return New List(Of String) From {EntryInformationPropertyName}.AsReadOnly()
        End Function

        Public Overridable Function GetProperty(propertyName As String) As Object
            If propertyName = EntryInformationPropertyName Then Return EntryInformation
            Throw New ArgumentException("Unknown property " & propertyName)
        End Function

        Public Overridable Function SetProperty(propertyName As String, value As Object) As Boolean
            If propertyName <> EntryInformationPropertyName Then Return False
            EntryInformation = CType(value, EntryInformation82)
            Return True
        End Function

        Public Overridable Sub Publish(publisher As IWorkflowProxyPublisher)
            publisher.AssignToProperty(Me, EntryInformationPropertyName, EntryInformation)
        End Sub

        ''' <summary>Host-facing: reads the proxy's properties from the reader's current element on.</summary>
        Public Sub Load(reader As XmlReader)
            ReadProperties(reader)
        End Sub

        ''' <summary>Host-facing: writes the proxy's properties, an element each.</summary>
        Public Sub Save(writer As XmlWriter)
            WriteProperties(writer)
        End Sub

        Protected Overridable Sub ReadProperties(reader As XmlReader)
            EntryInformation = PropertySerializer.Deserialize(Of EntryInformation82)(reader, EntryInformationPropertyName)
        End Sub

        Protected Overridable Sub WriteProperties(writer As XmlWriter)
            PropertySerializer.Serialize(EntryInformation, writer, EntryInformationPropertyName)
        End Sub

        Protected Overridable Sub ValidateProperty(propertyName As String, collection As IValidationErrorCollection)
        End Sub
    End Class

    Public Interface IWorkflowProxyPublisher
        Sub AssignToProperty(proxy As CustomSingleEntryActivityProxy, propertyName As String, value As Object)
    End Interface

    Public Interface IValidationErrorCollection
    End Interface

    Public NotInheritable Class PropertySerializer
        Public Shared Sub Serialize(Of T)(value As T, writer As XmlWriter, propertyName As String)
            Dim serializer As New XmlSerializer(GetType(T), New XmlRootAttribute(propertyName))
            serializer.Serialize(writer, value)
        End Sub

        Public Shared Function Deserialize(Of T)(reader As XmlReader, propertyName As String) As T
            Dim serializer As New XmlSerializer(GetType(T), New XmlRootAttribute(propertyName))
            Return CType(serializer.Deserialize(reader), T)
        End Function
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class DynamicActivityImageAttribute
        Inherits Attribute

        ''' <summary>The name that the image's embedded resource ends with.</summary>
        Public ReadOnly Property ImageName As String

        Public Sub New(imageName As String, isEmbedded As Boolean)
            Me.ImageName = imageName
        End Sub
    End Class

End Namespace
