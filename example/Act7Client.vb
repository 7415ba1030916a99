' Usage: Act7Client.exe <PAD file> <user> <password> [field name ...]
' Reads cards from standard input, one a line, each 16 tab-separated values in AddContact's order.
Module Act7Client

    Function Main(ByVal args As String()) As Integer
        Dim act = CreateObject("ACT7COM.Act7")
        If Not act.LoginToACTDatabase(args(0), args(1), args(2), "Log on", "User name:", "Password:") Then
            Console.WriteLine("Could not log on to " & args(0))
            Return 1
        End If
        Dim card = Console.ReadLine()
        Do While card IsNot Nothing
            Dim v = card.Split(ControlChars.Tab)
            Console.WriteLine(act.AddContact(v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), v(8), v(9), v(10), v(11), v(12), v(13), v(14), v(15)))
            card = Console.ReadLine()
        Loop
        Dim count = act.CountContacts()
        Console.WriteLine(count)
        For pos = 1 To count
            For Each field In args.Skip(3)
                Console.WriteLine(pos & " " & field & ": " & act.GetContactFieldValue(field, pos))
            Next
        Next
        act.LogOffAct()
        Return 0
    End Function

End Module
