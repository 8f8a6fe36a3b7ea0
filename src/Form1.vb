Imports System.IO

Public Class Form1
    Dim major As Integer = Environment.OSVersion.Version.Major
    Dim minor As Integer = Environment.OSVersion.Version.Minor
    Private rneed As Integer
    Private SystemDrive As String = Environment.GetEnvironmentVariable("SystemDrive")
    Private winDir As String = Environment.GetEnvironmentVariable("windir")
    Private UserName As String
    Private file As String
    Private clearCacheScript As String
    Private scheduleScript As String
    ''' <summary>
    ''' Writes the first manifest resource whose name contains resourceName, ignoring case, then
    ''' stops. If none matches, nothing is written.
    ''' </summary>
    Public Sub SaveToDisk(ByVal resourceName As String, ByVal fileName As String)
        ' Get the current assembly
        Dim _Assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' Resources are named using a fully qualified name.
        For Each resource In _Assembly.GetManifestResourceNames()
            ' Look for the resource in the assembly manifest
            If resource.ToLower.IndexOf(resourceName.ToLower) <> -1 Then
                ' Found it?!  Get a stream, and open the file for writing...
                Using input As IO.Stream = _Assembly.GetManifestResourceStream(resource)
                    If input IsNot Nothing Then
                        Using reader As New BinaryReader(input)
                            ' CInt limits a resource to about 2 GB.
                            Dim buffer As Byte() = reader.ReadBytes(CInt(input.Length))

                            ' Save the file to disk
                            Using output = New FileStream(fileName, FileMode.Create)
                                Using writer As New IO.BinaryWriter(output)
                                    writer.Write(buffer)
                                End Using
                            End Using
                        End Using
                    End If
                End Using
                Exit For
            End If
        Next
    End Sub
    Private rng As New Random()

    ''' <summary>
    ''' Returns an 8-character name. In 6 of 10 calls it draws digits from a zero-padded 6-digit
    ''' number; for example 42 gives "000042", so mostly zeros.
    ''' </summary>
    Public Function rand() As String
        Dim sb = New Text.StringBuilder()
        Dim rnum = rng.Next(1, 11)
        If rnum < 7 Then
            Dim randNumbers = rng.Next(1, 1000000).ToString("000000")

            For i As Integer = 1 To 8
                Dim pos = rng.Next(0, randNumbers.Length)
                sb.Append(randNumbers.Substring(pos, 1))
            Next
        Else
            Dim chars = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"

            For i As Integer = 1 To 8
                Dim pos = rng.Next(0, chars.Length)
                sb.Append(chars.Substring(pos, 1))
            Next
        End If

        Return sb.ToString
    End Function

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' PictureBox2 is shown only while the job runs, so its visibility acts as the busy flag.
        If PictureBox2.Visible Then
            MessageBox.Show("Please wait untill processing finishes.", "Reload Icons", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            Exit Sub
        End If
        Try
            For Each file As String In IO.Directory.GetFiles(My.Computer.FileSystem.CurrentDirectory & "\", "*.bat", SearchOption.TopDirectoryOnly)
                If System.Text.RegularExpressions.Regex.IsMatch(IO.Path.GetFileName(file), "^[A-Z0-9]{8}\.bat$") Then My.Computer.FileSystem.DeleteFile(file)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Removes the randomly named .bat files (see rand) left in the current directory by an earlier run.
            For Each file As String In IO.Directory.GetFiles(My.Computer.FileSystem.CurrentDirectory & "\", "*.bat", SearchOption.TopDirectoryOnly)
                If System.Text.RegularExpressions.Regex.IsMatch(IO.Path.GetFileName(file), "^[A-Z0-9]{8}\.bat$") Then My.Computer.FileSystem.DeleteFile(file)
            Next
        Catch ex As Exception
        End Try
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        UserName = Environment.UserName
        rneed = 0

    End Sub


    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Both names are set before RunWorkerAsync so DoWork and RunWorkerCompleted use the same
        ' files.
        clearCacheScript = rand()
        scheduleScript = rand()
        clearCacheScript = clearCacheScript & ".bat"
        scheduleScript = scheduleScript & ".bat"
        BackgroundWorker1.RunWorkerAsync()
        PictureBox1.Visible = False
        PictureBox2.Visible = True
    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        PictureBox1.Image = My.Resources.r2
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image = My.Resources.r1
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. Extraction failures are swallowed, so the script below is written
    ''' even when the extracted files are missing.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            SaveToDisk("movefile.exe", My.Computer.FileSystem.CurrentDirectory & "\movefile.exe")
            SaveToDisk("schedule.bat", My.Computer.FileSystem.CurrentDirectory & "\" & scheduleScript)
        Catch ex As Exception
        End Try

        Try
            Dim sw As New StreamWriter(My.Computer.FileSystem.CurrentDirectory & "\" & clearCacheScript)
            sw.Write("cd """ & My.Computer.FileSystem.CurrentDirectory & """")
            sw.Write(vbCrLf)
            sw.Write("ie4uinit.exe -ClearIconCache")
            sw.Write(vbCrLf)
            ' Explorer is killed so it releases its open cache files before they are deleted.
            sw.Write("taskkill /f /im explorer.exe")
            sw.Write(vbCrLf)
            sw.Write("set iconcache=%localappdata%\IconCache.db")
            sw.Write(vbCrLf)
            sw.Write("TAKEOWN /f ""%iconcache%"" && ICACLS ""%iconcache%"" /grant:r ""%username%"":F /T && ICACLS ""%iconcache%"" /grant:r ""administrators"":F /t")
            sw.Write(vbCrLf)
            sw.Write("del /F /Q ""%iconcache%""")
            sw.Write(vbCrLf)
            ' The folder path is built from %systemdrive% and %username%, so it assumes the
            ' profile sits under \Users.
            sw.Write("cd /d ""%systemdrive%\Users\%username%\AppData\Local\Microsoft\Windows\Explorer""")
            sw.Write(vbCrLf)
            ' Ownership and full rights must be taken before the del below, or the deletion can be
            ' refused.
            sw.Write("takeown /f *.db && icacls *.db /grant:r ""%username%"":F /T  && icacls *.db /grant:r ""administrators"":F /T")
            sw.Write(vbCrLf)
            sw.Write("del /F /Q ""%systemdrive%\Users\%username%\AppData\Local\Microsoft\Windows\Explorer\*.db""")
            sw.Write(vbCrLf)
            ' The pause gives the deletes time to finish before the check for leftover .db files.
            sw.Write("timeout 2")
            sw.Write(vbCrLf)
            sw.Write("IF EXIST ""%systemdrive%\Users\%username%\AppData\Local\Microsoft\Windows\Explorer\*.db"" (")
            sw.Write(vbCrLf)
            ' Runs the second extracted script only when .db files survive the delete.
            sw.Write("Call """ & My.Computer.FileSystem.CurrentDirectory & "\" & scheduleScript & """")
            sw.Write(vbCrLf & ")" & vbCrLf)
            ' %~f0 is this script's own full path, so the script removes itself as its last step.
            sw.Write("DEL ""%~f0""")
            sw.Close()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim p As New ProcessStartInfo()
        p.WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
        ' The "runas" verb asks for elevation; if the user declines, Start throws and the catch
        ' below reports it.
        p.Verb = "runas"
        p.FileName = clearCacheScript
        p.WindowStyle = ProcessWindowStyle.Hidden
        Dim m As New Process()
        m.StartInfo = p
        Try
            m.Start()
            ' Explorer is restarted only after the script exits, because the script kills it.
            m.WaitForExit()
            Process.Start(winDir & "\explorer.exe")
            PictureBox2.Visible = False
            PictureBox1.Visible = True
            If Not (My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory & "\" & scheduleScript)) Then
                MessageBox.Show("If you can't see icons changed or partially changed then restart system." & vbCrLf & "Otherwise ignore this message.", "Reload Icons", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Administrator privilege denied.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            PictureBox2.Visible = False
            PictureBox1.Visible = True
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.CurrentDirectory & "\movefile.exe")
        Catch ex As Exception
        End Try
        ' The app closes whether the script ran or elevation was refused.
        Application.Exit()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        MessageBox.Show("Reload Icons © Contoso Studio, 2014", "Reload Icons", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub PictureBox3_MouseHover(sender As Object, e As EventArgs) Handles PictureBox3.MouseHover
        PictureBox3.Image = My.Resources.i2
    End Sub

    Private Sub PictureBox3_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox3.MouseLeave
        PictureBox3.Image = My.Resources.i1
    End Sub
End Class
