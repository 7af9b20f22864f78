''' <summary>
''' Checks Form1's startup and its two folder choices without starting a conversion. The startup
''' test runs the program's entry point, and a timer closes the window after reading it. The folder
''' tests answer the browsers through Dialogs and then inspect the text boxes, the files list,
''' Quellpfad and whether Button3 is enabled.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartOpensMainWindowWithPictureAndIcon()
        Dim image As Object = Nothing, iconWidth As Integer
        Using timer As New Timer With {.Interval = 50}
            ' EntryPoint.Invoke runs the message loop and returns only after the window closes.
            ' The tick therefore reads the picture and icon from the live form before closing it.
            AddHandler timer.Tick, Sub()
                                       For Each shown As Form1 In Application.OpenForms.OfType(Of Form1)().ToArray()
                                           image = CType(shown.Controls("PictureBox1"), PictureBox).Image
                                           iconWidth = shown.Icon.Width
                                           shown.Close()
                                       Next
                                   End Sub
            timer.Start()
            GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        End Using
        Assert.NotNull(image)
        Assert.Equal(16, iconWidth)
    End Sub

    <Fact>
    Public Sub ChooseSourceFolderFindsTopLevelStepFiles()
        Dim folder As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(folder, "a.stp"))
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        Dialogs.WriteStep(Path.Combine(folder, "sub", "b.stp"))
        ' The nested sub\b.stp and the c.txt file check that only top-level .stp files are
        ' collected.
        File.WriteAllText(Path.Combine(folder, "c.txt"), "")
        Using form As New Form1, dialogs As New Dialogs(folder)
            form.Show()
            Dialogs.Press(form, "Button1")
            ' A chosen folder is shown with a trailing directory separator.
            Assert.Equal(folder & Path.DirectorySeparatorChar, form.Controls("TextBox1").Text)
            Assert.Equal({Path.Combine(folder, "a.stp")}, form.files)
        End Using
    End Sub

    <Fact>
    Public Sub SourceFolderWithoutStepFilesOrCancelledLeavesPathEmpty()
        ' The answers run in this order: an empty source folder, OK for the "Quellpfad" message
        ' about it, an empty target folder, and finally a cancelled second source browse.
        Using form As New Form1, dialogs As New Dialogs(Dialogs.NewFolder(), DialogResult.OK, Dialogs.NewFolder(), DialogResult.Cancel)
            form.Show()
            Dialogs.Press(form, "Button1")
            Assert.Equal({"Browse For Folder", "Quellpfad"}, dialogs.Titles)
            Assert.Equal("", form.Controls("TextBox1").Text)
            Dialogs.Press(form, "Button2")
            ' Button3 stays disabled because no source folder was accepted, even though a target
            ' is set.
            Assert.False(form.Controls("Button3").Enabled)
            Dialogs.Press(form, "Button1")
            Assert.Equal("", form.Quellpfad)
        End Using
    End Sub

    <Fact>
    Public Sub ChooseTargetFolderEnablesConversionOnceBothFoldersAreSet()
        Dim source As String = Dialogs.NewFolder(), target As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(source, "a.stp"))
        ' The target answer comes first because Button2 is pressed before Button1.
        Using form As New Form1, dialogs As New Dialogs(target, source)
            form.Show()
            Dialogs.Press(form, "Button2")
            Assert.Equal(target & Path.DirectorySeparatorChar, form.Controls("TextBox2").Text)
            Assert.False(form.Controls("Button3").Enabled)
            Dialogs.Press(form, "Button1")
            Assert.True(form.Controls("Button3").Enabled)
        End Using
    End Sub

End Class
