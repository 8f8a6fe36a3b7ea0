Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New reload_icons_gui.Form1()

    Public Sub New()
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(folder, True)
    End Sub

    ' Raises a control's event as Windows Forms does, through its protected On... method.
    Private Shared Sub Raise(control As Control, method As String)
        control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Private Shared Function Colour(image As Drawing.Image) As Drawing.Color
        Return CType(image, Drawing.Bitmap).GetPixel(0, 0)
    End Function

    ' Runs action and returns "caption: text" of the message box it shows, which a timer closes.
    Private Shared Function BoxShownBy(action As Action) As String
        Dim shown As String = Nothing
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        If TypeOf box IsNot reload_icons_gui.Form1 Then
                            shown = box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                            box.Close()
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub StartOpensTheWindowAndDeletesLeftoverBatFilesOnly()
        File.WriteAllText("AB12CD34.bat", "")
        File.WriteAllText("build.bat", "")
        Dim leftover As Boolean, background, icon, reload, about As Drawing.Size
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim main = Application.OpenForms.OfType(Of reload_icons_gui.Form1)().Single()
                    leftover = File.Exists("AB12CD34.bat")
                    background = main.BackgroundImage.Size
                    icon = main.Icon.Size
                    reload = main.PictureBox1.Image.Size
                    about = main.PictureBox3.Image.Size
                    main.Close()
                End Sub
            timer.Start()
            reload_icons_gui.My.Application.Run({})
        End Using
        Assert.False(leftover)
        Assert.True(File.Exists("build.bat"))
        Assert.Equal(New Drawing.Size(143, 103), background)
        Assert.Equal(New Drawing.Size(16, 16), icon)
        Assert.Equal(New Drawing.Size(57, 68), reload)
        Assert.Equal(New Drawing.Size(16, 15), about)
    End Sub

    <Fact>
    Public Sub HoverSwapsTheButtonImages()
        form.Show()
        Raise(form.PictureBox1, "OnMouseEnter")
        Assert.Equal(Colour(reload_icons_gui.My.Resources.r2), Colour(form.PictureBox1.Image))
        Raise(form.PictureBox1, "OnMouseLeave")
        Assert.Equal(Colour(reload_icons_gui.My.Resources.r1), Colour(form.PictureBox1.Image))
        Raise(form.PictureBox3, "OnMouseHover")
        Assert.Equal(Colour(reload_icons_gui.My.Resources.i2), Colour(form.PictureBox3.Image))
        Raise(form.PictureBox3, "OnMouseLeave")
        Assert.Equal(Colour(reload_icons_gui.My.Resources.i1), Colour(form.PictureBox3.Image))
    End Sub

    <Fact>
    Public Sub AboutShowsTheCopyright()
        form.Show()
        Assert.Equal("Reload Icons: Reload Icons © Contoso Studio, 2014", BoxShownBy(Sub() Raise(form.PictureBox3, "OnClick")))
    End Sub

    <Fact>
    Public Sub CloseWhileBusyWarnsAndStaysOpen()
        form.Show()
        form.PictureBox2.Visible = True
        Assert.Equal("Reload Icons: Please wait untill processing finishes.", BoxShownBy(Sub() form.Close()))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub ReloadExtractsFilesWritesScriptAndCleansUp()
        form.Show()
        Raise(form.PictureBox1, "OnClick")
        ' DoWork writes the script last; its completion waits for this thread to pump messages.
        Dim script As String = Nothing
        Dim waited = Stopwatch.StartNew()
        Do Until script IsNot Nothing OrElse waited.Elapsed.TotalSeconds > 10
            Threading.Thread.Sleep(50)
            script = Directory.GetFiles(folder, "*.bat").Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(t) t.EndsWith("DEL ""%~f0""") AndAlso t.Contains("Call "))
        Loop
        Dim busy = form.PictureBox2.Visible AndAlso Not form.PictureBox1.Visible
        Dim extracted = File.Exists("movefile.exe")
        Dim bats = Directory.GetFiles(folder, "*.bat")
        Dim scheduleScript = bats.FirstOrDefault(Function(f) File.ReadAllText(f) = reload_icons_gui.My.Resources.schedule)

        ' Here the elevated start is refused; the program says so, cleans up and exits.
        Dim box = BoxShownBy(
            Sub()
                Do Until form.IsDisposed OrElse waited.Elapsed.TotalSeconds > 20
                    Application.DoEvents()
                Loop
            End Sub)
        Assert.True(busy)
        Assert.True(extracted)
        Assert.Equal(2, bats.Length)
        Assert.NotNull(scheduleScript)
        Assert.Contains("Call """ & folder & "\" & Path.GetFileName(scheduleScript) & """", script)
        Assert.Equal("Error: Administrator privilege denied.", box)
        Assert.Empty(Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub RandGivesEightCharacterNames()
        For n = 1 To 50
            Assert.Matches("^[A-Z0-9]{8}$", form.rand())
        Next
    End Sub

    <Fact>
    Public Sub SaveToDiskWritesTheMatchingResourceOnly()
        form.SaveToDisk("SCHEDULE.BAT", "x.bat")
        Assert.Equal(reload_icons_gui.My.Resources.schedule, File.ReadAllText("x.bat"))
        form.SaveToDisk("nothing.bat", "none.bat")
        Assert.False(File.Exists("none.bat"))
    End Sub
End Class
