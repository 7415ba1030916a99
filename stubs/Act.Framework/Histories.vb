' A stand-in for the contact manager's framework API: histories, kept as history elements inside
' their contact's element in the PAD file, and the files that they attach.
Namespace Histories

    Public Class HistoryType
        Friend Name As String
    End Class

    Public Class History
        Inherits MutableEntities.MutableEntity
    End Class

    Public Class HistoryManager
        Friend Framework As ActFramework

        Public Function GetHistoryType(ByVal name As String) As HistoryType
            Return New HistoryType With {.Name = name}
        End Function

        ' Update saves the history on the contact.
        Public Function CreateHistory(ByVal contact As Contacts.Contact, ByVal activityId As Guid, ByVal type As HistoryType, ByVal isPrivate As Boolean, ByVal startTime As Date, ByVal endTime As Date, ByVal regarding As String, ByVal details As String, ByVal attachment As SupplementalFiles.Attachment) As History
            Dim element As New XElement("history", New XAttribute("type", type.Name), New XAttribute("start", startTime), New XAttribute("end", endTime),
                New XAttribute("regarding", regarding), New XAttribute("details", details), New XAttribute("file", attachment.FilePath))
            Return New History With {.Framework = Framework, .Element = element, .Owner = contact.Element}
        End Function
    End Class

End Namespace

Namespace SupplementalFiles

    Public Enum AttachmentMode
        CopyFile
    End Enum

    Public Class Attachment
        Friend FilePath As String
    End Class

    Public Class SupplementalFileManager
        Friend Framework As ActFramework

        ' CopyFile copies the file, under a new unique name, into the folder beside the PAD file.
        Public Function CreateAttachment(ByVal mode As AttachmentMode, ByVal filePath As String, ByVal type As String, ByVal isShortcut As Boolean) As Attachment
            Dim copy = Path.Combine(Directory.CreateDirectory(Framework.FileFolder()).FullName, Guid.NewGuid().ToString("N") & "-" & Path.GetFileName(filePath))
            File.Copy(filePath, copy)
            Return New Attachment With {.FilePath = copy}
        End Function
    End Class

End Namespace
