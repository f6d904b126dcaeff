Imports System.Collections.ObjectModel
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Workflow.Activities
Imports Laserfiche.Workflow.ComponentModel

Namespace RetrieveLinks.RetrieveLinks
  <Laserfiche.Custom.Activities.Design.ActivityTypeAttribute(GetType(RetrieveLinksActivity))> _
  <System.ComponentModel.DisplayName("Retrieve Links")> _
  <System.ComponentModel.Description("Custom workflow activity to retrieve linked Laserfiche entries.  Version 10.0.0  Copyright 2013-2020 Altador LLC")> _
  <System.ComponentModel.Category("Altador Toolkit")> _
  <DynamicActivityImage("RetrieveLinks.ico", True)> _
  <Laserfiche.Custom.Activities.Design.ActivityKeywordsAttribute(New String() {"link", "links", "retrieve"})> _
  <System.ComponentModel.DefaultProperty("RetrievalOptions")> _
  Public Class RetrieveLinksActivityProxy
    Inherits CustomSingleEntryActivityProxy

    Protected Const RetrievalOptionsPropertyName As String = "RetrievalOptions"
    Protected Const LinkCountPropertyName As String = "LinkCount"
    Protected Const HasLinksPropertyName As String = "HasLinks"
    Protected Const LinkEntryIdListPropertyName As String = "LinkEntryIdList"
    Protected Const LinkDescriptionListPropertyName As String = "LinkDescriptionList"
    Protected Const LinkRelationshipListPropertyName As String = "LinkRelationshipList"
    Protected Const LinkReverseRelationshipListPropertyName As String = "LinkReverseRelationshipList"
    Protected Const LicenseDialogPropertyName As String = "LicenseDialog"
    Private _RetrievalOptions As RetrievalOptions = New RetrievalOptions()
    Private _LinkCount As Integer = 0
    Private _HasLinks As Boolean = False
    Private _LinkEntryIdList As List(Of Integer) = New List(Of Integer)()
    Private _LinkDescriptionList As List(Of String) = New List(Of String)()
    Private _LinkRelationshipList As List(Of String) = New List(Of String)()
    Private _LinkReverseRelationshipList As List(Of String) = New List(Of String)()
    Private _LicenseDialog As Object = Nothing

    <System.ComponentModel.DisplayName("Retrieve Links From")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(10)> _
    <Laserfiche.Custom.Activities.Design.AllowBindingAttribute(True)> _
    <Laserfiche.Custom.Activities.Design.UseDefaultEntrySelectionEditControlAttribute()> _
    Public Overrides Property EntryInformation() As EntryInformation82
      Get
        Return MyBase.EntryInformation
      End Get
      Set(ByVal value As EntryInformation82)
        MyBase.EntryInformation = value
      End Set
    End Property

    <System.ComponentModel.DisplayName("Retrieval Options")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(12)> _
    <Laserfiche.Custom.Activities.Design.CustomEditControlAttribute(GetType(OptionControl))> _
    Public Property RetrievalOptions() As RetrievalOptions
      Get
        Return _RetrievalOptions
      End Get
      Set(ByVal value As RetrievalOptions)
        Dim _oldRetrievalOptions As RetrievalOptions = _RetrievalOptions
        If Not Object.Equals(_RetrievalOptions, value) Then
          _RetrievalOptions = value
          OnPropertyChanged(RetrievalOptionsPropertyName, _oldRetrievalOptions, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("License Dialog")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(14)> _
    <Laserfiche.Custom.Activities.Design.CustomEditControlAttribute(GetType(LicenseControl))> _
    Public Property LicenseDialog() As Object
      Get
        Return _LicenseDialog
      End Get
      Set(ByVal value As Object)
        Dim _oldLicenseDialog As Object = _LicenseDialog
        If Not Object.Equals(_LicenseDialog, value) Then
          _LicenseDialog = value
          OnPropertyChanged(LicenseDialogPropertyName, _oldLicenseDialog, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Entry List")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(16)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseBindingAttribute(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property EntryList() As EntryInformationCollection
      Get
        Return Nothing
      End Get
    End Property

    <System.ComponentModel.DisplayName("Link Count")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(18)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.NumericUpDownAttribute(GetType(Integer), Nothing, Nothing, 1UL)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Link Count")> _
    Public Property LinkCount() As Integer
      Get
        Return _LinkCount
      End Get
      Set(ByVal value As Integer)
        Dim _oldLinkCount As Integer = _LinkCount
        If Not Object.Equals(_LinkCount, value) Then
          _LinkCount = value
          OnPropertyChanged(LinkCountPropertyName, _oldLinkCount, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Has Links")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(20)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.CheckboxAttribute("Check this box")> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Has Links")> _
    Public Property HasLinks() As Boolean
      Get
        Return _HasLinks
      End Get
      Set(ByVal value As Boolean)
        Dim _oldHasLinks As Boolean = _HasLinks
        If Not Object.Equals(_HasLinks, value) Then
          _HasLinks = value
          OnPropertyChanged(HasLinksPropertyName, _oldHasLinks, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Link Entry ID List")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(22)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Link Entry ID List")> _
    Public Property LinkEntryIdList() As List(Of Integer)
      Get
        Return _LinkEntryIdList
      End Get
      Set(ByVal value As List(Of Integer))
        Dim _oldLinkEntryIdList As List(Of Integer) = _LinkEntryIdList
        If Not Object.Equals(_LinkEntryIdList, value) Then
          _LinkEntryIdList = value
          OnPropertyChanged(LinkEntryIdListPropertyName, _oldLinkEntryIdList, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Link Description List")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(24)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Link Description List")> _
    Public Property LinkDescriptionList() As List(Of String)
      Get
        Return _LinkDescriptionList
      End Get
      Set(ByVal value As List(Of String))
        Dim _oldLinkDescriptionList As List(Of String) = _LinkDescriptionList
        If Not Object.Equals(_LinkDescriptionList, value) Then
          _LinkDescriptionList = value
          OnPropertyChanged(LinkDescriptionListPropertyName, _oldLinkDescriptionList, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Link Relationship List")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(26)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Link Relationship List")> _
    Public Property LinkRelationshipList() As List(Of String)
      Get
        Return _LinkRelationshipList
      End Get
      Set(ByVal value As List(Of String))
        Dim _oldLinkRelationshipList As List(Of String) = _LinkRelationshipList
        If Not Object.Equals(_LinkRelationshipList, value) Then
          _LinkRelationshipList = value
          OnPropertyChanged(LinkRelationshipListPropertyName, _oldLinkRelationshipList, value)
        End If
      End Set
    End Property

    <System.ComponentModel.DisplayName("Link Reverse Relationship List")> _
    <Laserfiche.Custom.Activities.Design.SortIndexAttribute(28)> _
    <System.ComponentModel.Browsable(False)> _
    <Laserfiche.Custom.Activities.Design.AdvertiseTokenAttribute("Link Reverse Relationship List")> _
    Public Property LinkReverseRelationshipList() As List(Of String)
      Get
        Return _LinkReverseRelationshipList
      End Get
      Set(ByVal value As List(Of String))
        Dim _oldLinkReverseRelationshipList As List(Of String) = _LinkReverseRelationshipList
        If Not Object.Equals(_LinkReverseRelationshipList, value) Then
          _LinkReverseRelationshipList = value
          OnPropertyChanged(LinkReverseRelationshipListPropertyName, _oldLinkReverseRelationshipList, value)
        End If
      End Set
    End Property

    Public Overrides Function GetPropertyNames() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
      Dim _names As List(Of String) = New List(Of String)(MyBase.GetPropertyNames())
      _names.AddRange(New String() { _
        RetrievalOptionsPropertyName, _
        LinkCountPropertyName, _
        HasLinksPropertyName, _
        LinkEntryIdListPropertyName, _
        LinkDescriptionListPropertyName, _
        LinkRelationshipListPropertyName, _
        LinkReverseRelationshipListPropertyName, _
        LicenseDialogPropertyName _
      })
      Return _names.AsReadOnly()
    End Function

    Public Overrides Function GetProperty(ByVal propertyName As String) As Object
      If propertyName = RetrievalOptionsPropertyName Then
        Return Me.RetrievalOptions
      ElseIf propertyName = LinkCountPropertyName Then
        Return Me.LinkCount
      ElseIf propertyName = HasLinksPropertyName Then
        Return Me.HasLinks
      ElseIf propertyName = LinkEntryIdListPropertyName Then
        Return Me.LinkEntryIdList
      ElseIf propertyName = LinkDescriptionListPropertyName Then
        Return Me.LinkDescriptionList
      ElseIf propertyName = LinkRelationshipListPropertyName Then
        Return Me.LinkRelationshipList
      ElseIf propertyName = LinkReverseRelationshipListPropertyName Then
        Return Me.LinkReverseRelationshipList
      ElseIf propertyName = LicenseDialogPropertyName Then
        Return Me.LicenseDialog
      Else
        Return MyBase.GetProperty(propertyName)
      End If
    End Function

    Public Overrides Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
      If propertyName = RetrievalOptionsPropertyName Then
        Me.RetrievalOptions = CType(value, RetrievalOptions)
        Return True
      ElseIf propertyName = LinkCountPropertyName Then
        Me.LinkCount = CType(value, Integer)
        Return True
      ElseIf propertyName = HasLinksPropertyName Then
        Me.HasLinks = CType(value, Boolean)
        Return True
      ElseIf propertyName = LinkEntryIdListPropertyName Then
        Me.LinkEntryIdList = CType(value, List(Of Integer))
        Return True
      ElseIf propertyName = LinkDescriptionListPropertyName Then
        Me.LinkDescriptionList = CType(value, List(Of String))
        Return True
      ElseIf propertyName = LinkRelationshipListPropertyName Then
        Me.LinkRelationshipList = CType(value, List(Of String))
        Return True
      ElseIf propertyName = LinkReverseRelationshipListPropertyName Then
        Me.LinkReverseRelationshipList = CType(value, List(Of String))
        Return True
      ElseIf propertyName = LicenseDialogPropertyName Then
        Me.LicenseDialog = value
        Return True
      End If
      Return MyBase.SetProperty(propertyName, value)
    End Function

    Public Overrides Sub Publish(ByVal publisher As IWorkflowProxyPublisher)
      MyBase.Publish(publisher)
      publisher.AssignToProperty(Me, RetrievalOptionsPropertyName, Me.RetrievalOptions)
      publisher.AssignToProperty(Me, LinkCountPropertyName, Me.LinkCount)
      publisher.AssignToProperty(Me, HasLinksPropertyName, Me.HasLinks)
      publisher.AssignToProperty(Me, LinkEntryIdListPropertyName, Me.LinkEntryIdList)
      publisher.AssignToProperty(Me, LinkDescriptionListPropertyName, Me.LinkDescriptionList)
      publisher.AssignToProperty(Me, LinkRelationshipListPropertyName, Me.LinkRelationshipList)
      publisher.AssignToProperty(Me, LinkReverseRelationshipListPropertyName, Me.LinkReverseRelationshipList)
      publisher.AssignToProperty(Me, LicenseDialogPropertyName, Me.LicenseDialog)
    End Sub

    Protected Overrides Sub ReadProperties(ByVal reader As System.Xml.XmlReader)
      MyBase.ReadProperties(reader)
      Me.RetrievalOptions = PropertySerializer.Deserialize(Of RetrievalOptions)(reader, RetrievalOptionsPropertyName)
      Me.LinkCount = PropertySerializer.Deserialize(Of Integer)(reader, LinkCountPropertyName)
      Me.HasLinks = PropertySerializer.Deserialize(Of Boolean)(reader, HasLinksPropertyName)
      Me.LinkEntryIdList = PropertySerializer.Deserialize(Of List(Of Integer))(reader, LinkEntryIdListPropertyName)
      Me.LinkDescriptionList = PropertySerializer.Deserialize(Of List(Of String))(reader, LinkDescriptionListPropertyName)
      Me.LinkRelationshipList = PropertySerializer.Deserialize(Of List(Of String))(reader, LinkRelationshipListPropertyName)
      Me.LinkReverseRelationshipList = PropertySerializer.Deserialize(Of List(Of String))(reader, LinkReverseRelationshipListPropertyName)
      Me.LicenseDialog = PropertySerializer.Deserialize(Of Object)(reader, LicenseDialogPropertyName)
    End Sub

    Protected Overrides Sub WriteProperties(ByVal writer As System.Xml.XmlWriter)
      MyBase.WriteProperties(writer)
      PropertySerializer.Serialize(Of RetrievalOptions)(Me.RetrievalOptions, writer, RetrievalOptionsPropertyName)
      PropertySerializer.Serialize(Of Integer)(Me.LinkCount, writer, LinkCountPropertyName)
      PropertySerializer.Serialize(Of Boolean)(Me.HasLinks, writer, HasLinksPropertyName)
      PropertySerializer.Serialize(Of List(Of Integer))(Me.LinkEntryIdList, writer, LinkEntryIdListPropertyName)
      PropertySerializer.Serialize(Of List(Of String))(Me.LinkDescriptionList, writer, LinkDescriptionListPropertyName)
      PropertySerializer.Serialize(Of List(Of String))(Me.LinkRelationshipList, writer, LinkRelationshipListPropertyName)
      PropertySerializer.Serialize(Of List(Of String))(Me.LinkReverseRelationshipList, writer, LinkReverseRelationshipListPropertyName)
      PropertySerializer.Serialize(Of Object)(Me.LicenseDialog, writer, LicenseDialogPropertyName)
    End Sub

    Protected Overrides Sub ValidateProperty(ByVal propertyName As String, ByVal collection As IValidationErrorCollection)
      MyBase.ValidateProperty(propertyName, collection)
      If propertyName = RetrievalOptionsPropertyName Then
        ValidateProperty_RetrievalOptions(collection)
      End If
      If propertyName = LinkCountPropertyName Then
        ValidateProperty_LinkCount(collection)
      End If
      If propertyName = HasLinksPropertyName Then
        ValidateProperty_HasLinks(collection)
      End If
      If propertyName = LinkDescriptionListPropertyName Then
        ValidateProperty_LinkDescription(collection)
      End If
      If propertyName = LinkRelationshipListPropertyName Then
        ValidateProperty_Relationship(collection)
      End If
      If propertyName = LinkReverseRelationshipListPropertyName Then
        ValidateProperty_ReverseRelationship(collection)
      End If
      If propertyName = LicenseDialogPropertyName Then
        ValidateProperty_LicenseDialog(collection)
      End If
    End Sub

    Protected Overridable Sub ValidateProperty_RetrievalOptions(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_LinkCount(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_HasLinks(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_LinkDescription(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_Relationship(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_ReverseRelationship(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_LicenseDialog(ByVal collection As IValidationErrorCollection)
    End Sub

  End Class
End Namespace
