' Exposes an ACT contact database to COM callers. A caller logs on with LoginToACTDatabase, then
' adds contacts with AddContact or reads them with CountContacts and GetContactFieldValue, and
' finally calls LogOffAct. Every call uses the one shared ActFwk instance, so logon has to come
' before any other call. Field reads go through the private GetFieldValue, which turns RTF notes
' into plain text. Most failures are shown in a message box and become False or an empty string,
' but the contact-list calls in CountContacts and GetContactFieldValue are not wrapped.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports System.Windows.Forms

''' <summary>
''' The three GUID constants give the COM class, interface and events identities that ComClass
''' registers, so changing them breaks existing COM clients.
''' </summary>
<ComClass(Act7.ClassId, Act7.InterfaceId, Act7.EventsId)> _
Public Class Act7

    Public Const ClassId As String = "BCAF007F-C5B7-44DF-BB87-A04C873DEDF4"
    Public Const InterfaceId As String = "63082CAD-F4AF-4054-9A2C-E5BFB08D5809"
    Public Const EventsId As String = "1398C8DC-1841-47E3-BB3A-C20E9D0E2A5D"

    ' The ActFramework object handles circumstances for the entire application, and is our
    ' gateway to the ACT Framework API
    Dim ActFwk As New Act.Framework.ActFramework

    ' Private GetFieldValue:
    ' Gets the string value representation of the given field of the given contact
    Private Function GetFieldValue(ByVal MyContact As Contact, ByVal FieldName As String) As String
        ' The box is created before the Try so that the Finally block disposes it on every path,
        ' including the plain-field branch that never uses it.
        Dim rtf As New RichTextBox
        Try
            ' The pseudo field name NOTES returns all of the contact's notes joined together
            ' instead of reading a contact field.
            If FieldName = "NOTES" Then
                Dim Nlist As Notes.NoteList = ActFwk.Notes.GetNotes(Nothing, MyContact)
                Dim ind As Long
                Dim n As Notes.Note
                Dim allNotes As String = ""
                For ind = 0 To Nlist.Count - 1
                    n = Nlist.Item(ind)
                    Try
                        ' The box is cleared first, so rtf.Text holds just this note, which is appended.
                        rtf.Clear()
                        ' Assigning the note to SelectedRtf makes the control parse it as RTF, so
                        ' rtf.Text holds the note without formatting.
                        rtf.SelectedRtf = n.NoteText
                        allNotes = allNotes & rtf.Text
                    Catch ex As Exception
                        ' If parsing fails, for example because the note is not RTF, the raw note
                        ' text is appended on a new line instead.
                        allNotes = allNotes & vbNewLine & n.NoteText
                    End Try
                Next
                Return allNotes
            Else
                Dim field As Act.Framework.Contacts.ContactFieldDescriptor
                Dim value As Object
                field = ActFwk.Contacts.GetContactFieldDescriptor(FieldName, True)
                value = field.GetValue(MyContact)
                ' A field with no value gives Nothing, which is returned as an empty string.
                If value IsNot Nothing Then
                    Return value.ToString()
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown to the user, and the caller gets an empty string.
            MessageBox.Show(ex.Message, "Cardiris")
            Return ""
        Finally
            rtf.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sub to Add a Contact..
    ''' </summary>
    Public Function AddContact(ByVal first As String, ByVal last As String, ByVal phone As String, ByVal mobile As String, ByVal city As String, ByVal state As String, ByVal zip As String, ByVal country As String, ByVal company As String, ByVal fax As String, ByVal email As String, ByVal web As String, ByVal address As String, ByVal title As String, ByVal note As String, ByVal attach As String) As Boolean
        Try
            Dim MyContact As Contact
            MyContact = ActFwk.Contacts.CreateContact
            ' The names are joined with one space, so an empty first name leaves a leading space.
            MyContact.FullName = first & " " & last
            MyContact.Fields("TBL_CONTACT.MOBILE_PHONE", True) = mobile
            MyContact.Fields("TBL_CONTACT.BUSINESS_STATE", True) = state
            MyContact.Fields("TBL_CONTACT.BUSINESS_CITY", True) = city
            MyContact.Fields("TBL_CONTACT.BUSINESS_EMAIL", True) = email
            MyContact.Fields("TBL_CONTACT.CONTACTWEBADDRESS", True) = web
            MyContact.Fields("TBL_CONTACT.BUSINESS_PHONE", True) = phone
            MyContact.Fields("TBL_CONTACT.BUSINESS_POSTALCODE", True) = zip
            MyContact.Fields("TBL_CONTACT.COMPANYNAME", True) = company
            ' Line breaks in the title and address become spaces, so "Sales" + vbNewLine +
            ' "Manager" is stored as "Sales Manager".
            MyContact.Fields("TBL_CONTACT.JOBTITLE", True) = Replace(title, vbNewLine, " ")
            MyContact.Fields("TBL_CONTACT.BUSINESS_LINE1", True) = Replace(address, vbNewLine, " ")
            MyContact.Fields("TBL_CONTACT.BUSINESS_COUNTRYNAME", True) = country
            MyContact.Fields("TBL_CONTACT.FAX_PHONE", True) = fax
            ' The contact is saved here, before the note and attachment are created. If either
            ' later step fails, the method returns False even though the contact already exists.
            MyContact.Update()
            If note <> "" Then
                Dim mynotetype As New Notes.NoteType(Notes.SystemNoteType.General)
                ActFwk.Notes.CreateNote(mynotetype, note, System.DateTime.Now, False, MyContact)
            End If

            If attach <> "" Then
                Dim mySupp As Act.Framework.SupplementalFiles.Attachment
                Dim myHistoryType As Act.Framework.Histories.HistoryType
                Dim MyHistory As Act.Framework.Histories.History
                Dim mytype As String
                Dim mycomment As String
                mycomment = ""

                mytype = "picture"
                myHistoryType = ActFwk.Histories.GetHistoryType("Access")
                ' The file at attach is copied into the supplemental files and then linked to the
                ' contact through a new "Access" history. That history has an empty comment and
                ' the current time as both its start and end.
                mySupp = ActFwk.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMode.CopyFile, attach, mytype, False)
                MyHistory = ActFwk.Histories.CreateHistory(MyContact, Guid.Empty, myHistoryType, False, DateTime.Now, DateTime.Now, mycomment, "", mySupp)
                MyHistory.Update()
            End If
        Catch pd As Act.Framework.PermissionDeniedException
            MessageBox.Show(pd.Message, "Cardiris")
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Cardiris")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Function that log in the ACT Database
    ''' </summary>
    Public Function LoginToACTDatabase(ByVal sPADFilePath As String, ByVal sActUserName As String, ByVal sUserPassword As String, ByVal title As String, ByVal labelusr As String, ByVal labelpsw As String) As Boolean
        Try
            ' Logon is first tried with the database path alone, with quotes removed; any failure
            ' falls through to the logon dialog.
            ActFwk.LogOn(Replace(sPADFilePath, ControlChars.Quote, ""))
        Catch ex As Exception
            ' The form is prefilled with the given user name and password. The values the user
            ' confirms are stored in its shared fields, which are read back below.
            Dim logform As New LogonForm(sActUserName, sUserPassword, labelusr, labelpsw, title)
            logform.ShowDialog()
            Try
                If logform.DialogResult = DialogResult.OK Then
                    ActFwk.LogOn(Replace(sPADFilePath, ControlChars.Quote, ""), Replace(LogonForm.usrname, ControlChars.Quote, ""), Replace(LogonForm.usrpsw, ControlChars.Quote, ""))
                Else
                    ' Any dialog result other than OK is treated as a cancelled logon.
                    Return False
                End If
            Catch il As Act.Framework.InvalidLogonException
                MessageBox.Show(il.Message, "Cardiris")
                Return False
            Catch exc As Exception
                MessageBox.Show(exc.Message, "Cardiris")
                Return False
            Finally
                ' The form is disposed on every exit from the retry, including the Return False
                ' paths.
                logform.Dispose()
            End Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Function that gives the number of contact in Act Database
    ''' </summary>
    Public Function CountContacts() As Long
        Dim MyContactList As Contacts.ContactList
        MyContactList = ActFwk.Contacts.GetContacts(Nothing)
        ' Callers use this count as the upper bound for pos in GetContactFieldValue.
        Return MyContactList.Count
    End Function

    ''' <summary>
    ''' Function that gives the contact field value
    ''' </summary>
    Public Function GetContactFieldValue(ByVal FieldName As String, ByVal pos As Long) As String
        Dim MyContactList As Contacts.ContactList
        MyContactList = ActFwk.Contacts.GetContacts(Nothing)
        Dim MyContact As Contact
        ' pos is 1-based: pos 1 reads Item(0), and pos equal to CountContacts() reads the last
        ' contact. The list is fetched again on every call.
        MyContact = MyContactList.Item(pos - 1)
        ' Quotes are removed from the field name, so a quoted "NOTES" still takes the notes
        ' branch.
        Return GetFieldValue(MyContact, Replace(FieldName, ControlChars.Quote, ""))
    End Function

    ''' <summary>
    ''' Sub log off Act Database
    ''' </summary>
    Public Sub LogOffAct()
        ActFwk.LogOff()
    End Sub

End Class
