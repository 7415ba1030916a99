' A stand-in for the contact manager's framework API: contacts, whose fields are named as table
' columns and kept as attributes of their element in the PAD file.
Namespace Contacts

    Public Class Contact
        Inherits MutableEntities.MutableEntity

        Public Property FullName As String
            Get
                Return Fields("TBL_CONTACT.FULLNAME", True)
            End Get
            Set(ByVal value As String)
                Fields("TBL_CONTACT.FULLNAME", True) = value
            End Set
        End Property

        ' A field that was never set reads as Nothing.
        Public Property Fields(ByVal name As String, ByVal byColumnName As Boolean) As Object
            Get
                Return CStr(Element.Attribute(ContactFieldDescriptor.Column(name)))
            End Get
            Set(ByVal value As Object)
                Element.SetAttributeValue(ContactFieldDescriptor.Column(name), value)
            End Set
        End Property
    End Class

    Public Class ContactList
        Inherits ReadOnlyCollection(Of Contact)
        Friend Sub New(ByVal contacts As IList(Of Contact))
            MyBase.New(contacts)
        End Sub
    End Class

    Public Class ContactFieldDescriptor
        Private Shared ReadOnly columns As String() = {"TBL_CONTACT.FULLNAME", "TBL_CONTACT.MOBILE_PHONE",
            "TBL_CONTACT.BUSINESS_STATE", "TBL_CONTACT.BUSINESS_CITY", "TBL_CONTACT.BUSINESS_EMAIL",
            "TBL_CONTACT.CONTACTWEBADDRESS", "TBL_CONTACT.BUSINESS_PHONE", "TBL_CONTACT.BUSINESS_POSTALCODE",
            "TBL_CONTACT.COMPANYNAME", "TBL_CONTACT.JOBTITLE", "TBL_CONTACT.BUSINESS_LINE1",
            "TBL_CONTACT.BUSINESS_COUNTRYNAME", "TBL_CONTACT.FAX_PHONE"}
        Private name As String

        ' Any name that is not one of the columns is an error.
        Friend Shared Function Column(ByVal name As String) As String
            If Array.IndexOf(columns, name) < 0 Then Throw New ArgumentException("Unknown contact field: " & name)
            Return name
        End Function

        Public Function GetValue(ByVal contact As Contact) As Object
            Return contact.Fields(name, True)
        End Function

        Friend Sub New(ByVal name As String)
            Me.name = Column(name)
        End Sub
    End Class

    Public Class ContactManager
        Friend Framework As ActFramework

        ' A new contact is saved after the existing ones by its Update.
        Public Function CreateContact() As Contact
            Return New Contact With {.Framework = Framework, .Element = New XElement("contact"), .Owner = Framework.Root()}
        End Function

        ' The contacts in file order.
        Public Function GetContacts(ByVal filter As Object) As ContactList
            Return New ContactList(Framework.Root().Elements("contact").Select(Function(e) New Contact With {.Framework = Framework, .Element = e}).ToList())
        End Function

        Public Function GetContactFieldDescriptor(ByVal name As String, ByVal byColumnName As Boolean) As ContactFieldDescriptor
            Framework.Root()
            Return New ContactFieldDescriptor(name)
        End Function
    End Class

End Namespace
