''' <summary>
''' Drives Form1 end to end and checks what a conversion leaves behind. Each test writes STEP files
''' into a new temporary source folder and picks a new target folder. Convert then shows the form
''' and presses the three buttons, while a Dialogs instance answers every modal dialog in queue
''' order. The titles it returns exclude the two folder browsers. Each Press blocks in a modal loop
''' until the Dialogs timer answers, so the answers must match the exact order in which the dialogs
''' appear.
''' </summary>
Public Class ConvertTests

    ''' <summary>
    ''' Chooses both folders through Button1 and Button2, presses Button3, answers its dialogs in
    ''' order and returns their titles.
    ''' </summary>
    Private Shared Function Convert(form As Form1, source As String, target As String, ParamArray answers() As Object) As String()
        ' The two folder paths lead the queue because Button1 and Button2 each open a folder
        ' browser, which needs a String answer. The remaining DialogResults go to Button3's
        ' dialogs, and any dialog beyond them is cancelled.
        Using dialogs As New Dialogs(New Object() {source, target}.Concat(answers).ToArray())
            form.Show()
            Dialogs.Press(form, "Button1")
            Dialogs.Press(form, "Button2")
            Dialogs.Press(form, "Button3")
            ' Skip(2) drops the two folder-browser titles, leaving only the dialogs raised by the
            ' run.
            Return dialogs.Titles.Skip(2).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ConvertSavesPartsAndProductsIntoTargetFolder()
        Dim source As String = Dialogs.NewFolder(), target As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(source, "X.stp"))
        Dialogs.WriteStep(Path.Combine(source, "Y.stp"), assembly:=True)
        Using form As New Form1
            ' Y.stp contains NEXT_ASSEMBLY_USAGE_OCCURRENCE, so it is opened as a CATProduct,
            ' while X.stp becomes a CATPart. OK accepts the disclaimer and Yes answers the final
            ' message.
            Assert.Equal({"Disclaimer", "Makro erfolgreich beendet"}, Convert(form, source, target, DialogResult.OK, DialogResult.Yes))
            Assert.Equal({"X.CATPart", "Y.CATProduct"}, Directory.GetFiles(target).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
            ' A count of zero shows that every document opened during the run was closed again.
            Assert.Equal(0, form.CATIA.Documents.Count)
            Assert.True(form.CATIA.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DecliningOverwriteEndsRunAndKeepsExistingFile()
        Dim source As String = Dialogs.NewFolder(), target As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(source, "X.stp"))
        ' The content "old" lets the test tell whether the declined overwrite left the file
        ' untouched.
        File.WriteAllText(Path.Combine(target, "X.CATPart"), "old")
        Using form As New Form1
            Assert.Equal({"Disclaimer", "Speichern Unter..."}, Convert(form, source, target, DialogResult.OK, DialogResult.No))
            Assert.Equal("old", File.ReadAllText(Path.Combine(target, "X.CATPart")))
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableFileEndsRunWithItsMessage()
        Dim source As String = Dialogs.NewFolder(), target As String = Dialogs.NewFolder()
        ' The first line is not "ISO-10303-21;", so Documents.Open throws an IOException.
        File.WriteAllText(Path.Combine(source, "bad.stp"), "no STEP data")
        Using form As New Form1
            Assert.Equal({"Disclaimer", "Fehler beim öffnen"}, Convert(form, source, target, DialogResult.OK, DialogResult.OK))
            Assert.Empty(Directory.GetFiles(target))
            Assert.False(form.Controls("Button3").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CancellingDisclaimerClosesForm()
        Dim source As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(source, "X.stp"))
        Using form As New Form1
            Assert.Equal({"Disclaimer", "Abbruch durch Anwender"}, Convert(form, source, Dialogs.NewFolder(), DialogResult.Cancel, DialogResult.OK))
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub OpenDocumentsInCatiaRefuseRun()
        Dim source As String = Dialogs.NewFolder(), target As String = Dialogs.NewFolder()
        Dialogs.WriteStep(Path.Combine(source, "X.stp"))
        Using form As New Form1
            ' Opening a document before the run makes CATIA report open documents, and answering
            ' No refuses the conversion.
            form.CATIA = New INFITF.Application
            form.CATIA.Documents.Open(Path.Combine(source, "X.stp"))
            Assert.Equal({"Disclaimer", "Geöffnete Dokumente"}, Convert(form, source, target, DialogResult.OK, DialogResult.No))
            Assert.Empty(Directory.GetFiles(target))
        End Using
    End Sub

End Class
