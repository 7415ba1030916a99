''' <summary>
''' Dialog that asks for a user name and password and hands them back through the shared usrname and
''' usrpsw fields, which outlive the instance. The full constructor sets those fields, the label
''' texts and the title before the form loads, and Load copies them into the controls. The first
''' button writes the edited text back, while the second only closes, so the values set by the
''' constructor stay in place.
''' </summary>
Public Class LogonForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are shared, so the caller reads them from the class itself after the form is disposed.
    ''' </summary>
    Public Shared usrname As String
    Public Shared usrpsw As String
    Public llabel1 As String
    Public llabel2 As String
    Public ltitre As String

    Public Sub New(ByVal uname As String, ByVal upsw As String, ByVal lbl1 As String, ByVal lbl2 As String, ByVal title As String)
        MyBase.New()
        usrname = uname
        usrpsw = upsw
        llabel1 = lbl1
        llabel2 = lbl2
        ltitre = title
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This constructor leaves the labels, the title and the shared fields unchanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub LogonForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label1.Text = llabel1
        Me.Label2.Text = llabel2
        TextBox1.Text = usrname
        TextBox2.Text = usrpsw
        Me.Text = ltitre
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        usrname = TextBox1.Text
        usrpsw = TextBox2.Text
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
