Imports INFITF
Imports System.IO
''' <summary>
''' Main form. Pick a source folder of STEP files and a target folder, then convert each file in a
''' running or newly started CATIA session.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Both paths are empty until chosen and end with a directory separator once set. Target file
    ''' paths are built by plain concatenation.
    ''' </summary>
    Public Quellpfad As String = ""
    Public Zielpfad As String = ""
    ''' <summary>
    ''' Shared status set by the helper subs: 10 means no CATIA, 11 means no .stp files, 100 means
    ''' the disclaimer was declined. Callers reset it to 0 after handling it.
    ''' </summary>
    Public ErrorCode As Integer
    Public CATIA As INFITF.Application
    ''' <summary>
    ''' Full paths from the last Search_Files call, in the order GetFiles returns them.
    ''' </summary>
    Public files() As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A cancelled dialog leaves the path empty, so the earlier choice is dropped.
        Quellpfad = "" 'Setzt Quellpfad wieder auf leer
        Button3.Enabled = False
        Dim Ordner As New FolderBrowserDialog 'Erzeuge neues Objekt der BrowserKlasse
        Dim Bestätigung As DialogResult 'Dient als Rückbestätigung für Browser
        Bestätigung = Ordner.ShowDialog() 'Rückbestätigung für Browser
        If Bestätigung = DialogResult.OK Then 'Wenn Browser mit OK beendet dann >> setzt den Stringwert für Quellpfad auf den ausgewählten Verzeichnispfad
            Quellpfad = Ordner.SelectedPath
        End If
        If Quellpfad <> "" Then 'Wenn der Quellpfad nich leer ist.....
            ' A root such as C:\ already ends with the separator, so it is only added when
            ' missing.
            If Not Quellpfad.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then Quellpfad = Quellpfad & System.IO.Path.DirectorySeparatorChar
            'Wenn Quellpfad nicht mit "\" endet, dann füge backslash am ende von Quellpfad hinzu 
        End If

        On Error Resume Next  ' Aktiviert "Fehlerbehandlung" für den nachfolgenden Abschnitt
        TextBox1.Text = Quellpfad 'Für die Anzeige Textbox mit Quellpfad füllen
        If Quellpfad = "" Then 'Test ob Fehler entstanden ist (d.h Abbruch), dann Makro beenden
            Exit Sub
        End If
        On Error GoTo 0 'Beendet die Fehlerbehandlung

        ' The folder is scanned at selection time, and Button3 later uses this list without
        ' scanning again.
        Search_Files() 'Aufruf der Sub Search_files um nach .stp-Dateien zu suchen

        If ErrorCode = 11 Then 'Wenn -keine Datein gefunden- >> Meldungsfenster erzeugen, Error-Code zurücksetzen und Textbx leeren und beenden
            MsgBox("In dem von Ihnen gewählten Quellverzeichniss befinden sich keine STP-Dateien." & vbLf & "Bitte wählen sie sein anderes Quellverzeichniss und drücken sie anschließend auf den Konvertierungsbutton!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Quellpfad")
            ErrorCode = 0
            Quellpfad = ""
            TextBox1.Text = ""
            Exit Sub
        End If

        ' Conversion can only start once both source and target are set.
        If Not Quellpfad = "" And Not Zielpfad = "" Then 'wenn Quellpfad nicht leer ist
            Button3.Enabled = True 'Und wenn Zielpfad nicht leer ist, dann berechtigung für start der Konvertierung ermöglichen
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Zielpfad = "" 'Setzt Zielpfad wieder auf leer
        Button3.Enabled = False
        Dim Ordner As New FolderBrowserDialog 'Erzeuge neues Objekt der BrowserKlasse
        Dim Bestätigung As DialogResult 'Dient als Rückbestätigung für Browser
        Bestätigung = Ordner.ShowDialog() 'Rückbestätigung für Browser
        If Bestätigung = DialogResult.OK Then 'Wenn Browser mit OK beendet dann >> setzt den Stringwert für Zielpfad auf den ausgewählten Verzeichnispfad
            Zielpfad = Ordner.SelectedPath
        End If
        If Zielpfad <> "" Then 'Wenn der Zielpfad nicht leer ist.....
            If Not Zielpfad.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then Zielpfad = Zielpfad & System.IO.Path.DirectorySeparatorChar
            'Wenn Zielpfad nicht mit "\" endet, dann füge backslash am ende von Zielpfad hinzu
        End If

        On Error Resume Next  ' Aktiviert "Fehlerbehandlung" für den nachfolgenden Abschnitt
        TextBox2.Text = Zielpfad 'Für die Anzeige Textbox füllen
        If Zielpfad = "" Then 'Test ob Fehler entstanden ist (d.h Abbruch), dann Makro beenden
            Exit Sub
        End If
        On Error GoTo 0 'Beendet die Fehlerbehandlung

        If Not Quellpfad = "" And Not Zielpfad = "" Then 'wenn Quellpfad nicht leer ist
            Button3.Enabled = True 'Und wenn Zielpfad nicht leer ist, dann berechtigung für start der Konvertierung ermöglichen
        End If
        ' The progress range is only set here. Button3 can only have been enabled after this line
        ' ran once with a non-empty target.
        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = 100

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ProgressBar1.Visible = True
        Label4.Visible = True
        Me.Text = "WORKING..."
        Me.Cursor = Cursors.WaitCursor
        ' The disclaimer is shown on every start. Declining closes the whole form.
        Disclaimer() 'Aufruf der Sub Disclaimer
        If ErrorCode = 100 Then 'Wenn Fehlercode= 100 dann beende Makro
            Me.Close()
            Exit Sub
        End If
        CATIA_erzeugen() 'Aufruf der Sub CATIA_erzeugen
        ' CATIA runs hidden during the conversion and is made visible again after a successful
        ' run.
        If CATIA IsNot Nothing Then CATIA.Visible = False

        If ErrorCode = 10 Then 'Wenn keine Verbindung zu Catia hergestellt werden konnte dann Fehlermeldung erzeugen und beenden
            MsgBox("Es konnte keine Verbindung mit CATIA hergestellt werden!" & vbLf & "Bitte starten sie CATIA manuell und führen sie das Makro anschließend erneut aus!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "CATIA wurde nicht gefunden")
            ErrorCode = 0
            TextBox1.Text = Nothing
            TextBox2.Text = Nothing
            Button3.Enabled = False
            Me.Text = "STP in CATIA V5"
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label4.Visible = False
            Exit Sub
        End If

        Dim answer 'Variable zur Speicherung von Rückmeldungen (z.B. wenn User eine Meldung anklickt)

        ' Each opened file is read back through ActiveDocument, so the run refuses to start while
        ' any document is open.
        If CATIA.Documents.Count > 0 Then 'Wenn in CATIA Dokumente geöffnet sind
            If Not CATIA.Visible Then 'Dann ermittle ob CATIA sichtbar ist oder nicht
                answer = MsgBox("Es wurde(n) " & CATIA.Documents.Count & " aktive(s) Dokument(e) in CATIA identifiziert!" & vbLf & "Bitte schließen sie alle Dokumente und starten Sie das Makro erneut!" _
                & vbLf & vbLf & "CATIA ist zur Zeit nur im Hintergrund geöffnet!" & vbLf & "Wollen Sie CATIA jetzt sichtbar machen um die Dokumente zu schließen?" _
                    , MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Geöffnete Dokumente") 'Wenn CATIA nicht sichtbar ist, dann bitte um Rückmeldung ob CATIA sichtbar gemacht werden soll
                If answer = MsgBoxResult.Yes Then 'Wenn User Bestätigung klickt dann Mach CATIA sichtbar
                    CATIA.Visible = True
                End If
            Else
                MsgBox("Es wurde(n) " & CATIA.Documents.Count & " aktive(s) Dokument(e) in CATIA identifiziert!" & vbLf & "Bitte schließen sie alle Dokumente und starten Sie das Makro erneut!" _
               , MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Geöffnete Dokumente") 'Wenn CATIA sichtbar ist, dann Fehlermeldung ohne Rückmeldung
            End If 'Danach setzte alle Variablen auf Null und beende das Makro
            TextBox1.Text = Nothing
            TextBox2.Text = Nothing
            Button3.Enabled = False
            Me.Text = "STP in CATIA V5"
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label4.Visible = False
            Exit Sub
        End If

        'In den nächsten Zeilen wird das Makro beim Öffnen der Dateien sehr langsam (besonders im sehr groesen Dateien) überprüfen Sie bei gößeren files-Anzahlen die Progress Bar  bei 40 - 60 % gibt es einen Hänger!
        Dim targetDocument As Document
        Dim fulln, documentType, baseName, targetPath, filen As String
        Dim Konvert() As String
        Dim i As Integer = 1
        For Each filen In files 'Für jede Datei im files () Array diesen Ablauf
            On Error Resume Next  ' Aktiviert "Fehlerbehandlung" für den nachfolgenden Abschnitt
            ' One unreadable file ends the whole run. Files converted before it stay saved.
            CATIA.Documents.Open(filen)
            If Err.Number Then 'Test ob Fehler entstanden ist (d.h Abbruch), dann Meldung ausgeben und Makro beenden
                MsgBox("Die aktuelle STP-Datei" & vbLf & filen & vbLf & "konnte nicht gelesen werden!" & vbLf & "Stellen sie sicher das sie eine gültige STP-Lizenz (ST1) besitzen" & vbLf & "Falls die Lizenz geladen ist, ist die STP-Datei beschädigt!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim öffnen")
                TextBox1.Text = Nothing
                TextBox2.Text = Nothing
                Button3.Enabled = False
                Me.Text = "STP in CATIA V5"
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label4.Visible = False
                Exit Sub
            End If
            On Error GoTo 0 'Beendet die Fehlerbehandlung
            ' This relies on the file just opened being the active document.
            targetDocument = CATIA.ActiveDocument 'Umwandeln in aktives Dokument
            fulln = targetDocument.Name 'Den aktuellen Namen sichern um auch die Dateiendung zu erhalten
            ' The document name is split at ".CAT", e.g. "Bracket.CATPart" gives Konvert(0) =
            ' "Bracket" and Konvert(1) = "Part".
            Konvert = Split(fulln, ".CAT") 'den Dateinamen bei ".Cat" splitten
            documentType = Konvert(1) 'Speichert die Dateiendung
            baseName = Konvert(0) 'Speichert den Dateinamen

            ' Only Part and Product are saved and closed. A document of any other type stays open
            ' in CATIA.
            If documentType = "Part" Then 'wenn Dateiendung Part, dann spiechere als Part
                ' CATIA's own file prompts are turned off so SaveAs does not stop on them. The
                ' overwrite question is asked here instead.
                CATIA.Application.DisplayFileAlerts = False
                targetPath = Zielpfad & baseName & ".CATPart"
                If CATIA.FileSystem.FileExists(targetPath) Then 'Datei existiert schon ... Warnmeldung Ueberschreiben erzeugen
                    answer = MsgBox("Die Datei" & vbLf & targetPath & vbLf & "existiert schon!" & vbLf & "Wollen Sie diese Datei überschreiben?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Speichern Unter...")

                    If answer = MsgBoxResult.Yes Then 'Wenn Rückmeldung Ja >>>
                        targetDocument.SaveAs(targetPath) 'Dann Speichern unter...
                        targetDocument.Close() 'und datei  schliessen bevor naechster durchlauf startet
                    Else
                        ' Declining ends the whole run. The remaining files and the steps after
                        ' the loop are skipped.
                        Exit Sub 'wenn nein, dann Makro beenden
                    End If
                Else 'wenn Datei nicht existiert, dann datei speichern und danach schliessen
                    targetDocument.SaveAs(targetPath)
                    targetDocument.Close()
                End If

            ElseIf documentType = "Product" Then 'wenn Dateiendung Product dann spiechere als Product
                CATIA.Application.DisplayFileAlerts = False
                targetPath = Zielpfad & baseName & ".CATProduct"
                If CATIA.FileSystem.FileExists(targetPath) Then  'Datei existiert schon ... Warnmeldung Ueberschreiben erzeugen
                    answer = MsgBox("Die Datei" & vbLf & targetPath & vbLf & "existiert schon!" & vbLf & "Wollen Sie diese Datei und alle angehängten Kinder überschreiben?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Speichern Unter...")

                    If answer = MsgBoxResult.Yes Then 'Wenn Rückmeldung Ja >>>
                        targetDocument.SaveAs(targetPath) 'Dann Speichern unter...
                        targetDocument.Close() 'schliesse datei vor neuem start
                    Else
                        Exit Sub 'wenn nein, dann Makro beenden
                    End If
                Else 'wenn Datei nicht existiert, dann speichern
                    targetDocument.SaveAs(targetPath)
                    targetDocument.Close()
                End If

            End If
            ' File prompts are turned back on after each file.
            CATIA.Application.DisplayFileAlerts = True


            Dim percent As Double
            ' On the last file the counter is held at files.Length - 1. With a single file this
            ' gives 0, which the clamp below raises to the minimum of 1.
            If i = files.Length Then
                i = files.Length - 1
            End If
            ' percent is a Double, so the share is not rounded. 4 files give 25, and 8 files give
            ' 12.5.
            percent = 100 / files.Length
            ' ProgressBar.Value throws outside Minimum..Maximum, so the product is clamped. For 4
            ' files the bar shows 25, 50, 75, 75.
            ProgressBar1.Value = Math.Max(ProgressBar1.Minimum, Math.Min(ProgressBar1.Maximum, CInt(percent * i)))
            i = i + 1

        Next filen 'von Neuem durchlauf fuer neues Dokumente usw 
        TextBox1.Text = Nothing
        TextBox2.Text = Nothing
        Button3.Enabled = False
        Me.Text = "STP in CATIA V5"
        Me.Cursor = Cursors.Default
        ProgressBar1.Visible = False
        Label4.Visible = False

        answer = MsgBox("Das Makro wurde erfolgreich beendet!" & vbLf & "Die erzeugten Dateien wurden unter folgendem Pfad gespeichert:" & _
                vbLf & vbLf & Zielpfad & vbLf & vbLf & "Wollen sie den Pfad jetzt öffnen?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, _
                    "Makro erfolgreich beendet")

        If (answer = MsgBoxResult.Yes) Then
            CATIA.SystemService.ExecuteProcessus("C:\WINDOWS\explorer.exe " & Zielpfad)
        End If
        CATIA.Visible = True
    End Sub



    ''' <summary>
    ''' Attaches to a running CATIA first and starts a new one only if none is found. GetObject
    ''' raises an error when no instance runs, hence the Resume Next.
    ''' </summary>
    Public Sub CATIA_erzeugen()
        On Error Resume Next  ' Aktiviert "Fehlerbehandlung" für den nachfolgenden Abschnitt
        ' If this call fails, the assignment is skipped and CATIA keeps any instance from an
        ' earlier run.
        CATIA = GetObject(, "CATIA.Application") ' zuWeisung der CATIA Prozess_ID zu neuem Objekt
        On Error GoTo 0 'Beendet die Fehlerbehandlung
        If CATIA Is Nothing Then 'Test ob CATIA schon geöffnet ist
            On Error Resume Next
            CATIA = CreateObject("CATIA.Application") 'Wenn nein, dann Starte CATIA
            On Error GoTo 0
        End If

        If CATIA Is Nothing Then 'Test ob Programm geöffnet werden konnte
            ' CATIA stays Nothing here. The caller checks for that before using it.
            ErrorCode = 10 'Wenn nein, dann ErrorCode erzeugen und Makro beenden
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Searches only the top level of the source folder. The pattern is matched case-insensitively,
    ''' and a three-letter extension pattern also matches longer extensions that start with it, such
    ''' as .stpx. Files ending in .step are not found.
    ''' </summary>
    Public Sub Search_Files()
        Dim FileNameFilter As String
        FileNameFilter = "*.stp" 'Keine Root mit weiterer Unterverzeichnissuche!
        files = System.IO.Directory.GetFiles(Quellpfad, FileNameFilter, IO.SearchOption.TopDirectoryOnly)
        'Gibt den Stringvariablen der -FileNameFilter- bestimmte Werte vor und startet durchsuche des Pfades
        If files.Length = 0 Then 'Wenn keine Dateien im Pfad gefunden wurden
            ErrorCode = 11 ' dann erzeuge einen ErrorCode = 11 und beende das Makro
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Cancel sets ErrorCode 100, and the caller then closes the form.
    ''' </summary>
    Public Sub Disclaimer()
        Dim answer
        answer = MsgBox("==>Dieses Makro wandelt stp-Dateien in CATParts (bzw. CATProducts) um.<==" & vbLf & vbLf & "Der Autor sprich sich von jeglicher Haftung frei!" & vbLf _
                        & "Dieses Makro wurde nur zu Testzwecken (fuer cad.de) entwickelt. Für jegliche andere Art von Nutzung ist ausschließlich der Anwender haftbar." & vbLf & _
                        "Das Makro unterliegt keinen gesetzlichen Richtlinien. Es kann vervielfälltigt, geändert und verkauft werden." & vbLf & vbLf & _
                        "<<<<<<<<<<<<Mit dem Klick auf den >>OK<< Button bestätigt der Anwender die oben genannten Bedingungen>>>>>>>>>>>>" & vbLf & "<<<<<<<<<<<<Mit dem Klick auf den >>ABBRUCH<< Button wird das Makro sofort beendet>>>>>>>>>>>>" & vbLf & vbLf & _
                        "Autor:     Max Mustermann" & vbLf & "Datum:    23.06.2008" _
                     , MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.MsgBoxSetForeground, "Disclaimer")

        If answer = MsgBoxResult.Cancel Then
            MsgBox("Der Anwender hat sich gegen die Nutzung des Makros entschieden" & vbLf & "Das Makro wird nun beendet", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Abbruch durch Anwender")
            ErrorCode = 100
            Exit Sub
        End If

    End Sub

End Class
