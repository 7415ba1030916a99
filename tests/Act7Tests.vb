' Each test drives ACT7COM.Act7 as the calling program does, over the stand-in framework, on a PAD
' file of its own in a temporary folder.
Public Class Act7Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, named by a new GUID; Dispose deletes it with all its
    ''' contents.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly pad As String = Path.Combine(folder, "test.pad")
    Private ReadOnly picture As String = Path.Combine(folder, "face.png")
    ''' <summary>
    ''' Each queued answer is applied to the next new form that Answer finds. opened records every
    ''' form seen, so a form is handled only once, and tests count it to check how many dialogs or
    ''' message boxes appeared.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly opened As New List(Of Form)
    ''' <summary>
    ''' Created starts the timer, which then checks every 100 ms for a new form to answer.
    ''' </summary>
    Private WithEvents Timer As New Timer With {.Interval = 100}

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
        ' The recursive delete also removes the PAD file, the picture, and the attachment folder
        ' created beside the PAD file.
        Directory.Delete(folder, True)
    End Sub

    ' Answers each dialog or message box that opens with the next queued answer, or closes it, so
    ' that none is ever left open.
    Private Sub Answer() Handles Timer.Tick
        ' Takes the last visible form not yet handled, which is the most recently opened one.
        Dim form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not opened.Contains(f))
        If form Is Nothing Then Return
        opened.Add(form)
        ' With no answer queued the form is closed, which is how message boxes are dismissed. They
        ' still count in opened.
        If answers.Count > 0 Then answers.Dequeue()(form) Else form.Close()
    End Sub

    ' Writes the PAD file and creates the class: Chris's password is "secret", Pat may only
    ' browse, and the first of the two contacts has a plain note, then one in RTF.
    Private Function Created(ByVal logon As String) As Object
        ' The timer must run before any call that can open a dialog.
        Timer.Start()
        ' When logon is Nothing, the tests that use it expect a logon dialog instead of a silent
        ' log-on.
        Dim db = <database logon=<%= logon %>>
                     <user name="Chris" password="secret"/>
                     <user name="Pat" password="pat" role="Browse"/>
                     <contact TBL_CONTACT.FULLNAME="Ann Lee"><note>it\'s late</note><note>{\rtf1\ansi Met at the fair.\par}</note></contact>
                     <contact TBL_CONTACT.FULLNAME="Bob Ray"/>
                 </database>
        db.Save(pad)
        Return CreateObject("ACT7COM.Act7")
    End Function

    Private Function LoggedOn(Optional ByVal logon As String = "Chris") As Object
        Dim act = Created(logon)
        ' Empty credentials rely on the remembered logon. The result is not checked here.
        act.LoginToACTDatabase(pad, "", "", "", "", "")
        Return act
    End Function

    Private Function AddJane(ByVal act As Object, ByVal note As String, ByVal attach As String) As Boolean
        ' Sixteen arguments in AddContact's order. Line breaks in the address and job title let
        ' the save test check how multi-line values are stored.
        Return act.AddContact("Jane", "Doe", "p", "m", "c", "s", "z", "co", "cn", "f", "e", "w", "1 rue" & vbNewLine & "Royale", "Sales" & vbNewLine & "Manager", note, attach)
    End Function

    Private Function SavedJane() As XElement
        ' Index 2 is the third contact: the one added after Ann Lee and Bob Ray.
        Return XDocument.Load(pad).Root.<contact>(2)
    End Function

    <Fact>
    Public Sub LogOn_RememberedUser_NoDialog()
        Assert.True(Created("Chris").LoginToACTDatabase(pad, "", "", "", "", ""))
        Assert.Empty(opened)
    End Sub

    <Fact>
    Public Sub LogonDialog_ShowsGivenValues_LogsOnWithTypedOnes()
        Dim shown = ""
        answers.Enqueue(Sub(f)
                            ' Records the dialog's caption, labels and prefilled boxes before
                            ' typing over them.
                            shown = String.Join("|", f.Text, f.Controls("Label1").Text, f.Controls("Label2").Text, f.Controls("TextBox1").Text, f.Controls("TextBox2").Text)
                            f.Controls("TextBox1").Text = "Chris"
                            f.Controls("TextBox2").Text = "secret"
                            f.AcceptButton.PerformClick()
                        End Sub)
        Dim act = Created(Nothing)
        ' The call succeeds even though Pat's password is "pat", not "given", which shows that the
        ' typed credentials are used.
        Assert.True(act.LoginToACTDatabase(pad, "Pat", "given", "Log on", "User", "Password"))
        Assert.Equal("Log on|User|Password|Pat|given", shown)
        Assert.Equal(2, act.CountContacts())
    End Sub

    <Fact>
    Public Sub LogonDialog_CancelOrWrongPassword_False()
        Dim act = Created(Nothing)
        ' Pressing Button2 cancels the dialog, so the call returns False.
        answers.Enqueue(Sub(f) DirectCast(f.Controls("Button2"), Button).PerformClick())
        Assert.False(act.LoginToACTDatabase(pad, "Chris", "secret", "", "", ""))
        Assert.Single(opened)
        answers.Enqueue(Sub(f) f.AcceptButton.PerformClick())
        ' Accepting the prefilled wrong password opens a second form, not a LogonForm, and the
        ' call returns False.
        Assert.False(act.LoginToACTDatabase(pad, "Chris", "wrong", "", "", ""))
        Assert.IsType(Of ACT7COM.LogonForm)(opened(1))
        Assert.IsNotType(Of ACT7COM.LogonForm)(opened(2))
    End Sub

    <Fact>
    Public Sub AddContact_SavesFieldsNoteAndPicture()
        File.WriteAllText(picture, "picture")
        Assert.True(AddJane(LoggedOn(), "Met her", picture))
        Dim saved = SavedJane()
        ' Expected values: first and last name joined by a space, and the line breaks in the
        ' address and title turned into spaces. For example, "1 rue" plus a new line plus "Royale"
        ' becomes "1 rue Royale".
        Assert.Equal("Jane Doe|m|s|c|e|w|p|z|cn|Sales Manager|1 rue Royale|co|f", String.Join("|", saved.Attributes().Select(Function(a) a.Value)))
        Assert.Equal("Met her", saved.<note>.Value)
        Assert.Equal("Access", saved.<history>.@type)
        ' The history's file path points to a copy that holds the same text as the picture.
        Assert.Equal("picture", File.ReadAllText(saved.<history>.@file))
        Assert.Empty(opened)
    End Sub

    <Fact>
    Public Sub AddContact_EmptyNoteAndPicture_AddsNeither()
        Assert.True(AddJane(LoggedOn(), "", ""))
        Assert.Empty(SavedJane().Elements())
    End Sub

    <Fact>
    Public Sub AddContact_MissingPictureOrBrowseUser_Message()
        ' The picture was never written in this test, so adding it fails with one message.
        Assert.False(AddJane(LoggedOn(), "", picture))
        Assert.Single(opened)
        Dim act = LoggedOn("Pat")
        ' Pat may only browse, so saving is refused with a message and the contact count stays at
        ' two.
        AddJane(act, "", "")
        Assert.Equal(2, opened.Count)
        Assert.Equal(2, act.CountContacts())
    End Sub

    <Fact>
    Public Sub CountContacts_CountsAll()
        Dim act = LoggedOn()
        AddJane(act, "", "")
        Assert.Equal(3, act.CountContacts())
    End Sub

    <Fact>
    Public Sub GetContactFieldValue_OneBased_NotesAsPlainText()
        Dim act = LoggedOn()
        ' Positions are one-based, and the surrounding quotes on the field name are accepted.
        Assert.Equal("Bob Ray", act.GetContactFieldValue("""TBL_CONTACT.FULLNAME""", 2))
        ' NOTES starts with a new line, then the plain note unchanged, then the RTF note reduced
        ' to its text followed by a line feed.
        Assert.Equal(vbNewLine & "it\'s late" & "Met at the fair." & vbLf, act.GetContactFieldValue("NOTES", 1))
    End Sub

    <Fact>
    Public Sub GetContactFieldValue_UnsetOrUnknown_Empty()
        Dim act = LoggedOn()
        Assert.Equal("", act.GetContactFieldValue("TBL_CONTACT.JOBTITLE", 1))
        Assert.Empty(opened)
        Assert.Equal("", act.GetContactFieldValue("TBL_CONTACT.NICKNAME", 1))
        ' An unknown column shows one message and returns an empty string, while an unset known
        ' field returns an empty string with no message.
        Assert.Single(opened)
    End Sub

    <Fact>
    Public Sub LogOffAct_AddedContactReadsBackAfterNewLogOn()
        Dim act = LoggedOn()
        AddJane(act, "Met her", "")
        act.LogOffAct()
        ' After logging off, reading contacts throws.
        Assert.ThrowsAny(Of Exception)(Sub() act.CountContacts())
        act.LoginToACTDatabase(pad, "", "", "", "", "")
        ' Logging on again reloads the file, so Jane reads back at position three.
        Assert.Equal("Jane Doe", act.GetContactFieldValue("TBL_CONTACT.FULLNAME", 3))
        Assert.Equal("Met her", act.GetContactFieldValue("NOTES", 3))
    End Sub

End Class
