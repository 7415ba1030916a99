' A stand-in for the contact manager's framework API. A database is its PAD file: an XML file of
' users (name, password, role) and contacts, read by LogOn and written again on every save.
Public Class ActFramework

    Private pad As String
    Private db As XDocument
    Private browseOnly As Boolean

    Public ReadOnly Property Contacts As New Contacts.ContactManager With {.Framework = Me}
    Public ReadOnly Property Notes As New Notes.NoteManager With {.Framework = Me}
    Public ReadOnly Property Histories As New Histories.HistoryManager With {.Framework = Me}
    Public ReadOnly Property SupplementalFileManager As New SupplementalFiles.SupplementalFileManager With {.Framework = Me}

    ' With no credentials, logs on as the user that the root element names as its remembered logon.
    Public Sub LogOn(ByVal padFile As String)
        Dim doc = XDocument.Load(padFile)
        Open(padFile, doc, FindUser(doc, CStr(doc.Root.Attribute("logon"))))
    End Sub

    Public Sub LogOn(ByVal padFile As String, ByVal userName As String, ByVal password As String)
        Dim doc = XDocument.Load(padFile)
        Dim user = FindUser(doc, userName)
        If CStr(user.Attribute("password")) <> password Then Throw New InvalidLogonException("Wrong password for " & userName & ".")
        Open(padFile, doc, user)
    End Sub

    Public Sub LogOff()
        db = Nothing
    End Sub

    Private Shared Function FindUser(ByVal doc As XDocument, ByVal userName As String) As XElement
        Dim user = doc.Root.Elements("user").FirstOrDefault(Function(u) CStr(u.Attribute("name")) = userName)
        If user Is Nothing Then Throw New InvalidLogonException("Unknown user: " & userName & ".")
        Return user
    End Function

    Private Sub Open(ByVal padFile As String, ByVal doc As XDocument, ByVal user As XElement)
        pad = padFile
        db = doc
        browseOnly = CStr(user.Attribute("role")) = "Browse"
    End Sub

    Friend Function Root() As XElement
        If db Is Nothing Then Throw New InvalidOperationException("Not logged on to a database.")
        Return db.Root
    End Function

    ' The folder beside the PAD file that attachments are copied into.
    Friend Function FileFolder() As String
        Root()
        Return Path.ChangeExtension(pad, "files")
    End Function

    ' Adds the element to its owner, where it is new, and writes the PAD file.
    Friend Sub Save(ByVal element As XElement, ByVal owner As XElement)
        Root()
        If browseOnly Then Throw New PermissionDeniedException("A Browse user may not change the database.")
        If element.Parent Is Nothing Then owner.Add(element)
        db.Save(pad)
    End Sub

End Class

Public Class InvalidLogonException
    Inherits Exception
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class PermissionDeniedException
    Inherits Exception
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Namespace MutableEntities
    ' An entity that Update saves into its owner's element in the PAD file.
    Public MustInherit Class MutableEntity
        Friend Framework As ActFramework
        Friend Element As XElement
        Friend Owner As XElement

        Public Sub Update()
            Framework.Save(Element, Owner)
        End Sub
    End Class
End Namespace
