' A stand-in for the contact manager's framework API: notes, kept as the text of note elements
' inside their contact's element in the PAD file.
Namespace Notes

    Public Enum SystemNoteType
        General
    End Enum

    Public Class NoteType
        Friend Name As String
        Public Sub New(ByVal type As SystemNoteType)
            Name = type.ToString()
        End Sub
    End Class

    Public Class Note
        Public NoteText As String
    End Class

    Public Class NoteList
        Inherits ReadOnlyCollection(Of Note)
        Friend Sub New(ByVal notes As IList(Of Note))
            MyBase.New(notes)
        End Sub
    End Class

    Public Class NoteManager
        Friend Framework As ActFramework

        Public Function GetNotes(ByVal filter As Object, ByVal contact As Contacts.Contact) As NoteList
            Framework.Root()
            Return New NoteList(contact.Element.Elements("note").Select(Function(n) New Note With {.NoteText = n.Value}).ToList())
        End Function

        ' The text is saved as given; notes already in a file may hold RTF.
        Public Sub CreateNote(ByVal type As NoteType, ByVal text As String, ByVal noteDate As Date, ByVal isPrivate As Boolean, ByVal contact As Contacts.Contact)
            Framework.Save(New XElement("note", New XAttribute("type", type.Name), New XAttribute("date", noteDate), text), contact.Element)
        End Sub
    End Class

End Namespace
