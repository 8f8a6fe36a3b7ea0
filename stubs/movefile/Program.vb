' Stand-in for the outside Windows tool movefile.exe, which can't be had here. "movefile source dest"
' has Windows move source to dest at the next restart, or delete it there when dest is empty, by adding
' the pair to the Session Manager's PendingFileRenameOperations list, as MoveFileEx does with
' MOVEFILE_DELAY_UNTIL_REBOOT. It needs administrator rights.
Module Program
    Function Main(args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: movefile source dest")
            Return 1
        End If
        Dim dest = args(1)
        If dest <> "" Then dest = "\??\" & IO.Path.GetFullPath(dest)
        Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager", True)
            Dim pending As New List(Of String)(CType(key.GetValue("PendingFileRenameOperations", New String() {}), String()))
            pending.Add("\??\" & IO.Path.GetFullPath(args(0)))
            pending.Add(dest)
            key.SetValue("PendingFileRenameOperations", pending.ToArray(), Microsoft.Win32.RegistryValueKind.MultiString)
        End Using
        Return 0
    End Function
End Module
