' Collects video entries into the ListView and hands them to the Download_einzeln and
' Download_alles modules for download. An add runs in two steps. The UI thread builds request_add,
' and BGW_playlist_1 fetches it into response_add. The UI thread then reads that page into
' Text_der_seite, and BGW_playlist_2 parses it into the name, maker, download URL and size fields.
' The UI thread polls each worker through Wartezeit(0) until it stops. The two steps share these
' fields and one error flag, so each worker must finish before the next step reads them. Stop and
' close set the six public cancel flags.
Imports System.IO
Imports System.Net
Imports System.Threading
Public Class Form1
    'Namen und Autoren ermitteln
    Private beim_BGW_ein_fehler_aufgetreten_playlist As Boolean = False
    ''' <summary>
    ''' Filled from the page title by BGW_playlist_2. The callers strip it to a file-safe form
    ''' before using it as the row text, which ListView_ItemActivate also uses as the file name.
    ''' </summary>
    Private Name_des_videos As String
    Private Name_des_herstellers As String


    'Downloadlink ermitteln
    Private Text_der_seite As String
    ''' <summary>
    ''' Kept apart from Text_der_seite because the per-video loop overwrites Text_der_seite while it
    ''' still searches this text by offset.
    ''' </summary>
    Private Text_der_sempervideo_seite As String
    Private Id_des_videos As String
    Private Token_des_videos As String
    ''' <summary>
    ''' Built by BGW_playlist_2 from the video id, the token and qualy, and stored as the last
    ''' column of each row.
    ''' </summary>
    Private end_DL_url As String


    ''' <summary>
    ''' Suffix appended to end_DL_url, chosen from the radio buttons before each add. It is empty
    ''' for RadioButton_low. If no button is checked, it keeps the value from the previous add.
    ''' </summary>
    Private qualy As String


    ''' <summary>
    ''' Holds the row most recently added to the ListView.
    ''' </summary>
    Private WithEvents item As New ListViewItem

    ''' <summary>
    ''' Compared with aktuelle_dl_nummer_alle on each Timer_alle tick. This class only resets the
    ''' counter to 0 and reads it.
    ''' </summary>
    Public alle_downloads As Integer
    Public aktuelle_dl_nummer_alle As Integer

    ''' <summary>
    ''' Index of the checked row that is being handed over. It is set just before each
    ''' download_berechnen call on Download_einzeln.
    ''' </summary>
    Public aktuelle_dl_nummer_einzeln As Integer


    ''' <summary>
    ''' WeiterGehts and ms are shared between Wartezeit on the UI thread and Warten on its helper
    ''' thread.
    ''' </summary>
    Private WeiterGehts As Boolean = False
    Private ms As Integer

    ''' <summary>
    ''' Size from the Content-Length of the download URL, written into the size column of the next
    ''' added row.
    ''' </summary>
    Dim Größe_in_MB As Double

    ''' <summary>
    ''' Menu for the tray icon, built in Form1_Load.
    ''' </summary>
    Private WithEvents ContextMenu1 As New ContextMenu

    ''' <summary>
    ''' Sets up the tray menu and the list options, then restores the download folder from the first
    ''' line of pfad.config in the program folder. The folder dialog runs instead when the file is
    ''' missing or its first line is empty.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ContextMenu1.MenuItems.Add("&Infos", New System.EventHandler(AddressOf infos))
        ContextMenu1.MenuItems.Add("&Anzeigen", New System.EventHandler(AddressOf anzeigen))
        ContextMenu1.MenuItems.Add("B&eenden", New System.EventHandler(AddressOf beenden))
        NotifyIcon1.ContextMenu = ContextMenu1

        ListView.LabelEdit = True
        ListView.AllowColumnReorder = True
        ListView.CheckBoxes = True
        ListView.GridLines = True

        Dim Path As String

        Path = My.Application.Info.DirectoryPath & "\pfad.config"
        If System.IO.File.Exists(Path) Then
            Dim sr As System.IO.StreamReader = New StreamReader(Path)
            Dim line As String = sr.ReadLine()
            ' ReadLine returns Nothing for an empty file, and in VB Nothing = "" is True, so an
            ' empty file also opens the dialog.
            If line = "" Then
                FolderBrowserDialog.ShowDialog()
                ' The trailing "\" lets file names be appended to the folder text directly. If the
                ' dialog is cancelled, SelectedPath is empty and the text becomes just "\".
                TextBox_pfad.Text = FolderBrowserDialog.SelectedPath & "\"
                sr.Close()
            Else
                TextBox_pfad.Text = line
                sr.Close()
            End If
        Else
            FolderBrowserDialog.ShowDialog()
            TextBox_pfad.Text = FolderBrowserDialog.SelectedPath & "\"
        End If
    End Sub

    Private Sub Button_save_under_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_save_under.Click
        ' Same dialog as at load; the new folder is kept only until the next start unless
        ' Button_save_config writes it.
        FolderBrowserDialog.ShowDialog()
        TextBox_pfad.Text = FolderBrowserDialog.SelectedPath & "\"
    End Sub

    Private Sub Button_einzeln_löschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_einzeln_löschen.Click
        ' Always removes the first checked row. The CheckedIndices collection updates after each
        ' removal, so the loop ends once nothing is checked. Removing by a fixed list of indices
        ' would point at shifted rows.
        While ListView.CheckedIndices.Count <> 0
            ListView.Items.Remove(ListView.Items(ListView.CheckedIndices(0)))
        End While
    End Sub

    Private Sub Button_alle_löschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_alle_löschen.Click
        ListView.Items.Clear()
    End Sub

    Private Sub Button_einzeln_downloaden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_einzeln_downloaden.Click
        ' Hands each checked row to Download_einzeln as soon as one of its three download_N_fertig
        ' flags is True.
        For count = 0 To ListView.CheckedIndices.Count - 1
            If Download_einzeln.download_1_fertig = True Then
                aktuelle_dl_nummer_einzeln = ListView.CheckedIndices(count)
                Download_einzeln.download_berechnen()
            ElseIf Download_einzeln.download_2_fertig = True Then
                aktuelle_dl_nummer_einzeln = ListView.CheckedIndices(count)
                Download_einzeln.download_berechnen()
            ElseIf Download_einzeln.download_3_fertig = True Then
                aktuelle_dl_nummer_einzeln = ListView.CheckedIndices(count)
                Download_einzeln.download_berechnen()
            Else
                ' When no flag is True, count is stepped back so that Next returns to the same
                ' checked row, after a one-second pause that keeps the UI responsive.
                count = count - 1
                Wartezeit(1)
            End If
        Next
    End Sub


    Private Sub Button_alle_downloaden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_alle_downloaden.Click
        ' The tick keeps calling download_berechnen while aktuelle_dl_nummer_alle is at most the
        ' row count. For example, with 3 rows the timer runs until the counter reaches 4.
        alle_downloads = ListView.Items.Count
        aktuelle_dl_nummer_alle = 0
        Timer_alle.Start()
    End Sub

    Private Sub Timer_alle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_alle.Tick
        ' The timer stops itself only once the counter passes alle_downloads.
        If alle_downloads >= aktuelle_dl_nummer_alle Then
            Download_alles.download_berechnen()
        Else : Timer_alle.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Waits without freezing the form. A helper thread sleeps for the given seconds, while this
    ''' loop keeps pumping UI messages until the thread sets WeiterGehts. With 0 seconds it returns
    ''' after a short pass, which is how the worker polling loops use it. Because of DoEvents, other
    ''' event handlers can run during the wait.
    ''' </summary>
    Public Sub Wartezeit(ByVal Sekunden As Integer)
        ms = Sekunden * 1000
        ' Reset before the thread starts, so a True left over from an earlier wait cannot end this
        ' one at once.
        WeiterGehts = False
        Dim Thread As System.Threading.Thread
        Thread = New System.Threading.Thread(AddressOf Warten)
        Thread.Start()
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until WeiterGehts = True
    End Sub

    Private Sub Warten()
        ' Runs on the helper thread. Setting the flag after the sleep is what releases the Do loop
        ' in Wartezeit.
        System.Threading.Thread.Sleep(ms)
        WeiterGehts = True
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Both link labels go through Seite_oeffnen, so the xdg-open fallback applies to each.
        Seite_oeffnen("http://www.sempervideo.de/bbpress/topic.php?id=1193")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Seite_oeffnen("http://www.melletix.de")
    End Sub

    ' Mono's shell execute finds the desktop's opener for an address but does not start it, so
    ' the opener is then called by name.
    Private Sub Seite_oeffnen(ByVal adresse As String)
        Try
            System.Diagnostics.Process.Start(adresse)
        Catch ex As System.ComponentModel.Win32Exception
            System.Diagnostics.Process.Start("xdg-open", adresse)
        End Try
    End Sub

    ''' <summary>
    ''' One cancel flag per download in each module. Stop and close set them all to True, and this
    ''' class never sets them back to False.
    ''' </summary>
    Public download_alles_abbrechen_1 As Boolean = False
    Public download_alles_abbrechen_2 As Boolean = False
    Public download_alles_abbrechen_3 As Boolean = False
    Public download_einzeln_abbrechen_1 As Boolean = False
    Public download_einzeln_abbrechen_2 As Boolean = False
    Public download_einzeln_abbrechen_3 As Boolean = False

    ''' <summary>
    ''' Stops the timer first so that no tick starts a new download while the running ones are
    ''' cancelled.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer_alle.Stop()
        ' Each CancelAsync is followed by its module's matching flag, so both signals are raised
        ' for each of the six downloads.
        Download_alles.download_1.CancelAsync()
        download_alles_abbrechen_1 = True
        Download_alles.download_2.CancelAsync()
        download_alles_abbrechen_2 = True
        Download_alles.download_3.CancelAsync()
        download_alles_abbrechen_3 = True
        Download_einzeln.download_1.CancelAsync()
        download_einzeln_abbrechen_1 = True
        Download_einzeln.download_2.CancelAsync()
        download_einzeln_abbrechen_2 = True
        Download_einzeln.download_3.CancelAsync()
        download_einzeln_abbrechen_3 = True
    End Sub

    ''' <summary>
    ''' Same cancellation as on close, except that the timer is stopped last here.
    ''' </summary>
    Private Sub Button_stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_stop.Click
        Download_alles.download_1.CancelAsync()
        download_alles_abbrechen_1 = True
        Download_alles.download_2.CancelAsync()
        download_alles_abbrechen_2 = True
        Download_alles.download_3.CancelAsync()
        download_alles_abbrechen_3 = True
        Download_einzeln.download_1.CancelAsync()
        download_einzeln_abbrechen_1 = True
        Download_einzeln.download_2.CancelAsync()
        download_einzeln_abbrechen_2 = True
        Download_einzeln.download_3.CancelAsync()
        download_einzeln_abbrechen_3 = True
        Timer_alle.Stop()
    End Sub


    ''' <summary>
    ''' Writes the folder text as the single line that Form1_Load reads back. FreeFile supplies an
    ''' unused file number, and Output mode replaces any earlier content.
    ''' </summary>
    Private Sub Button_save_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_save_config.Click
        Dim FileNum As Short
        Dim Path As String
        FileNum = FreeFile()
        Path = My.Application.Info.DirectoryPath & "\pfad.config"
        FileOpen(FileNum, Path, OpenMode.Output)
        PrintLine(FileNum, TextBox_pfad.Text)
        FileClose(FileNum)
    End Sub

    ''' <summary>
    ''' Hides the form to the tray. anzeigen reverses exactly these three settings.
    ''' </summary>
    Private Sub Button_minimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_minimize.Click
        Me.Hide()
        Me.ShowInTaskbar = False
        NotifyIcon1.Visible = True
    End Sub

    Private Sub infos()

        ' Shown from the Infos entry of the tray menu.
        MsgBox("YouTube Downloader by melletix")
    End Sub
    Private Sub anzeigen()
        Me.Show()
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
    End Sub
    Private Sub beenden()
        ' Goes through Close, so Form1_FormClosing cancels all downloads before exit.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Request and response for the current page fetch. request_add is built on the UI thread, and
    ''' BGW_playlist_1 sets response_add. The UI thread reads and closes response_add only after
    ''' that worker has stopped.
    ''' </summary>
    Private httpURL_add As Uri
    Private request_add As System.Net.HttpWebRequest
    Private response_add As System.Net.HttpWebResponse
    Private reader_add As System.IO.StreamReader

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick

        ' Takes the clipboard text as the link and adds it at once, so a copied link can be added
        ' from the tray.
        ComboBox_link.Text = My.Computer.Clipboard.GetText.ToString

        Call daten_ermitteln_einzeln()

    End Sub

    Private Sub Button_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_add.Click
        Call daten_ermitteln_einzeln()

    End Sub
    ''' <summary>
    ''' Adds one video from the link in ComboBox_link. Links containing "#play/" are first rewritten
    ''' to a watch link. Both paths then fetch, parse, clean the name, reject duplicates and add a
    ''' row.
    ''' </summary>
    Private Sub daten_ermitteln_einzeln()
        If RadioButton_low.Checked = True Then
            qualy = ""
        ElseIf RadioButton_middle.Checked = True Then
            qualy = "%3D&fmt=18"
        ElseIf RadioButton_high.Checked = True Then
            qualy = "%3D&fmt=22"
        ElseIf RadioButton_highest.Checked = True Then
            qualy = "%3D&fmt=35"
        End If

        ' The bar only goes from 0 to 1: empty while the add runs, full on any end.
        ProgressBar1.Maximum = 1
        ProgressBar1.Value = 0

        Try
            ' An empty folder text is the only folder check, so a text of just "\" passes.
            If TextBox_pfad.Text <> "" Then


                If ComboBox_link.Text.Contains("#play/") Then
                    Dim lastIndex As Integer
                    ' LastIndexOf is 0-based and Mid is 1-based, so lastIndex + 2 is the first
                    ' character after the last "/". For example, a slash at 0-based index 40 makes
                    ' Mid start at 1-based 42, which is 0-based 41, and it takes up to 12
                    ' characters.
                    lastIndex = ComboBox_link.Text.LastIndexOf("/")
                    ComboBox_link.Text = "http://www.youtube.com/watch?v=" & Mid(ComboBox_link.Text, lastIndex + 2, 12)


                    httpURL_add = New Uri(ComboBox_link.Text)
                    request_add = CType(WebRequest.Create(httpURL_add), System.Net.HttpWebRequest)

                    request_add.Method = "GET"

                    ' The worker runs GetResponse off the UI thread. The loop below waits for it
                    ' while keeping the form responsive.
                    BGW_playlist_1.RunWorkerAsync()

                    Do While BGW_playlist_1.IsBusy
                        Call Wartezeit(0)
                    Loop

                    If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                        beim_BGW_ein_fehler_aufgetreten_playlist = False
                        ProgressBar1.Value = 1
                        Exit Sub
                    End If

                    ' The whole page text goes into Text_der_seite, the input for BGW_playlist_2.
                    ' The response is closed once it is read.
                    reader_add = New System.IO.StreamReader(response_add.GetResponseStream)
                    Text_der_seite = reader_add.ReadToEnd
                    response_add.Close()

                    With Me

                        BGW_playlist_2.RunWorkerAsync()

                        Do While BGW_playlist_2.IsBusy
                            Call Wartezeit(0)
                        Loop

                        If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                            beim_BGW_ein_fehler_aufgetreten_playlist = False
                            ProgressBar1.Value = 1
                            Exit Sub
                        End If

                        ' Removes the characters Windows forbids in file names, plus the
                        ' "&amp;quot;" text, and turns spaces into underscores. The result is both
                        ' the row text and the file name used for playback.
                        Name_des_videos = Name_des_videos.Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "").Replace(Chr(34), "").Replace("<", "").Replace(">", "").Replace("|", "").Replace("&amp;quot;", "").Replace(" ", "_")

                        ' The comparison is case-sensitive. A match stops the whole add with a
                        ' message and no row is added.
                        For Each Item As ListViewItem In ListView.Items
                            If String.Compare(Item.Text, Name_des_videos) = 0 Then
                                MsgBox("Das Video " & Item.Text & " existiert bereits an Position " & (Item.Index + 1) & " !")
                                ProgressBar1.Value = 1
                                Exit Sub

                            End If
                        Next

                        ' Row layout: name, then the 1-based position (the row count after this
                        ' add), maker, the status "Bereit", the size, and last the download URL.
                        item = ListView.Items.Add(Name_des_videos)
                        item.SubItems.Add(ListView.Items.Count)
                        item.SubItems.Add(Name_des_herstellers)
                        item.SubItems.Add("Bereit")
                        item.SubItems.Add(Größe_in_MB & " MB")
                        item.SubItems.Add(end_DL_url)

                        ProgressBar1.Value = 1
                        ' Leaves here so the general path below does not add the same link a
                        ' second time.
                        Exit Sub
                    End With
                End If


                ' Any other link is used exactly as typed. A malformed URI throws here and ends in
                ' the catch with the invalid-link message.
                httpURL_add = New Uri(ComboBox_link.Text)

                request_add = CType(WebRequest.Create(httpURL_add), System.Net.HttpWebRequest)

                request_add.Method = "GET"

                BGW_playlist_1.RunWorkerAsync()

                Do While BGW_playlist_1.IsBusy
                    Call Wartezeit(0)
                Loop

                If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                    beim_BGW_ein_fehler_aufgetreten_playlist = False
                    ProgressBar1.Value = 1
                    Exit Sub
                End If

                reader_add = New System.IO.StreamReader(response_add.GetResponseStream)
                Text_der_seite = reader_add.ReadToEnd
                response_add.Close()

                With Me

                    BGW_playlist_2.RunWorkerAsync()

                    Do While BGW_playlist_2.IsBusy
                        Call Wartezeit(0)
                    Loop

                    If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                        beim_BGW_ein_fehler_aufgetreten_playlist = False
                        ProgressBar1.Value = 1
                        Exit Sub
                    End If

                    Name_des_videos = Name_des_videos.Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "").Replace(Chr(34), "").Replace("<", "").Replace(">", "").Replace("|", "").Replace("&amp;quot;", "").Replace(" ", "_")

                    For Each Item As ListViewItem In ListView.Items
                        If String.Compare(Item.Text, Name_des_videos) = 0 Then
                            MsgBox("Das Video " & Item.Text & " existiert bereits an Position " & (Item.Index + 1) & " !")
                            ProgressBar1.Value = 1
                            Exit Sub
                        End If
                    Next

                    item = ListView.Items.Add(Name_des_videos)
                    item.SubItems.Add(ListView.Items.Count)
                    item.SubItems.Add(Name_des_herstellers)
                    item.SubItems.Add("Bereit")
                    item.SubItems.Add(Größe_in_MB & " MB")
                    item.SubItems.Add(end_DL_url)

                    ProgressBar1.Value = 1
                    Exit Sub
                End With
            Else
                MsgBox("""""ist kein gültiger Speicherort. Bitte wähle deinen Speicherort aus.")

            End If
        Catch ex As Exception
            MsgBox("Leider kein gültiger YouTube-Link!")
            ProgressBar1.Value = 1
        End Try



    End Sub

    ''' <summary>
    ''' Adds every video embedded in the page at ComboBox_link. It counts the "Smart Youtube"
    ''' markers in the page, then takes the embed id after each marker in turn, fetches its watch
    ''' page and adds a row as in the single add.
    ''' </summary>
    Private Sub Button_sempervideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_sempervideo.Click


        If RadioButton_low.Checked = True Then
            qualy = ""
        ElseIf RadioButton_middle.Checked = True Then
            qualy = "%3D&fmt=18"
        ElseIf RadioButton_high.Checked = True Then
            qualy = "%3D&fmt=22"
        ElseIf RadioButton_highest.Checked = True Then
            qualy = "%3D&fmt=35"
        End If


        Dim i As Integer
        Dim Start_Pos As Integer
        Dim End_Pos As Integer
        Dim Id_Pos As Integer
        Dim Video_link As String
        Dim Video_id As String
        Dim Id_laenge As Integer

        Try
            If TextBox_pfad.Text <> "" Then
                ProgressBar1.Value = 0
                ' InStr start position for the next marker. It is moved to End_Pos after each
                ' video so the next search lands on the following marker.
                i = 1

                httpURL_add = New Uri(ComboBox_link.Text)
                request_add = CType(WebRequest.Create(httpURL_add), System.Net.HttpWebRequest)

                request_add.Method = "GET"

                BGW_playlist_1.RunWorkerAsync()
                Do While BGW_playlist_1.IsBusy
                    Call Wartezeit(0)
                Loop

                ' Unlike the single add, this early exit leaves the progress bar where it is.
                If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                    beim_BGW_ein_fehler_aufgetreten_playlist = False
                    Exit Sub
                End If

                reader_add = New System.IO.StreamReader(response_add.GetResponseStream)
                Text_der_sempervideo_seite = reader_add.ReadToEnd
                response_add.Close()

                Dim Pos As Integer
                Pos = 0
                Dim Anzahl_videos As Integer
                ' 22 is the marker length. Each pass jumps to the next marker plus 22. When none
                ' is left, InStr gives 0 and Pos becomes 22, which is below Erste_Pos, so the
                ' loop ends with Anzahl_videos equal to the marker count. With no marker at all,
                ' Erste_Pos is 24 and Pos 25, so one pass still runs and Anzahl_videos is 1.
                Dim Erste_Pos As Integer = InStr(Pos + 1, Text_der_sempervideo_seite, "<!-- Smart Youtube -->") + 24


                Pos = InStr(Pos + 1, Text_der_sempervideo_seite, "<!-- Smart Youtube -->") + 25
                Anzahl_videos = 0


                While Erste_Pos <= Pos
                    Pos = InStr(Pos + 1, Text_der_sempervideo_seite, "<!-- Smart Youtube -->") + 22
                    Anzahl_videos = Anzahl_videos + 1


                End While

                ' One bar step per counted video.
                ProgressBar1.Maximum = Anzahl_videos
                For Video_nummer = 0 To Anzahl_videos - 1 Step 1
                    Try
                        ' 25 is the length of the embed prefix, so Id_Pos is the first id
                        ' character. The length End_Pos - Id_Pos leaves out the character
                        ' just before "amp". Example: id at 1000 and "amp" at 1012 give End_Pos
                        ' 1011, so Mid takes 11 characters, 1000 to 1010.
                        Start_Pos = InStr(i, Text_der_sempervideo_seite, "<!-- Smart Youtube -->") + 24
                        Id_Pos = InStr(Start_Pos, Text_der_sempervideo_seite, "http://www.youtube.com/v/") + 25
                        ' End_Pos comes from the first "amp" after the marker, not after the id,
                        ' so the id must be the first place where "amp" appears past the marker.
                        End_Pos = InStr(Start_Pos, Text_der_sempervideo_seite, "amp") - 1
                        Id_laenge = End_Pos - Id_Pos
                        Video_id = Mid(Text_der_sempervideo_seite, Id_Pos, Id_laenge)
                        Video_link = "http://www.youtube.com/watch?v=" & Video_id

                        httpURL_add = New Uri(Video_link)
                        request_add = CType(WebRequest.Create(httpURL_add), System.Net.HttpWebRequest)

                        request_add.Method = "GET"

                        ' Fetches this video's own watch page. The loop below waits as in the
                        ' single add.
                        BGW_playlist_1.RunWorkerAsync()
                        Do While BGW_playlist_1.IsBusy
                            Call Wartezeit(0)
                        Loop

                        If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                            ' A failed fetch ends the whole loop, not just this video.
                            beim_BGW_ein_fehler_aufgetreten_playlist = False
                            ProgressBar1.Maximum = 1
                            ProgressBar1.Value = 1
                            Exit Sub
                        End If

                        reader_add = New System.IO.StreamReader(response_add.GetResponseStream)

                        Text_der_seite = reader_add.ReadToEnd
                        response_add.Close()

                        ' Set before parsing, so the next pass searches past this video's marker
                        ' even if this one is skipped.
                        i = End_Pos

                        Try

                            BGW_playlist_2.RunWorkerAsync()
                            Do While BGW_playlist_2.IsBusy
                                Call Wartezeit(0)
                            Loop

                            If beim_BGW_ein_fehler_aufgetreten_playlist = True Then
                                beim_BGW_ein_fehler_aufgetreten_playlist = False
                                ProgressBar1.Maximum = 1
                                ProgressBar1.Value = 1
                                Exit Sub
                            End If
                        Catch ex As Exception
                            MsgBox("Leider kein gültiges YouTube Video. Bitte kopieren sie nur YouTube Video Links!")
                            Continue For

                        End Try


                        Name_des_videos = Name_des_videos.Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "").Replace(Chr(34), "").Replace("<", "").Replace(">", "").Replace("|", "").Replace("&amp;quot;", "").Replace(" ", "_")


                        ' A duplicate here ends the whole loop, so later videos on the page are
                        ' not added.
                        For Each Item As ListViewItem In ListView.Items
                            If String.Compare(Item.Text, Name_des_videos) = 0 Then
                                MsgBox("Das Item " & Item.Text & " wurde an Position " & (Item.Index + 1) & " gefunden!")
                                ProgressBar1.Maximum = 1
                                ProgressBar1.Value = 1
                                Exit Sub
                            End If

                        Next

                        item = ListView.Items.Add(Name_des_videos)
                        item.SubItems.Add(ListView.Items.Count)
                        item.SubItems.Add(Name_des_herstellers)
                        item.SubItems.Add("Bereit")
                        item.SubItems.Add(Größe_in_MB & " MB")
                        item.SubItems.Add(end_DL_url)

                        ' Video_nummer is 0-based, so the bar shows the number of videos handled
                        ' so far. Refresh repaints the form between the blocking steps.
                        ProgressBar1.Value = Video_nummer + 1

                        Me.Refresh()

                    Catch ex2 As Exception
                        Continue For
                    End Try
                Next Video_nummer
            Else
                MsgBox("""""ist kein gültiger Speicherort. Bitte wähle deinen Speicherort aus.")

            End If
        Catch ex As Exception
            ' Reached for a malformed page link or any error outside the per-video Try; the bar is
            ' filled so it does not stay half-way.
            ProgressBar1.Maximum = 1
            ProgressBar1.Value = 1
            MsgBox("Leider kein gültiger SemperVideo-Link!")
        End Try

    End Sub

    ''' <summary>
    ''' Only GetResponse runs here, off the UI thread. On failure, response_add is not assigned and
    ''' the flag tells the caller not to read it.
    ''' </summary>
    Private Sub BGW_playlist_1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW_playlist_1.DoWork
        Try
            response_add = CType(request_add.GetResponse(), System.Net.HttpWebResponse)
        Catch ex As Exception
            beim_BGW_ein_fehler_aufgetreten_playlist = True
        End Try
    End Sub

    ''' <summary>
    ''' Parses Text_der_seite, the page text read by the caller, into Name_des_videos,
    ''' Name_des_herstellers and end_DL_url, then asks for the file size. Any exception only sets
    ''' the shared error flag, which the caller checks and resets.
    ''' </summary>
    Private Sub BGW_playlist_2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW_playlist_2.DoWork
        Dim pos_1 As Integer
        Dim pos_2 As Integer
        Dim pos_3 As Integer

        Try

            Dim pos_4 As Integer
            Dim pos_5 As Integer
            Dim pos_6 As Integer

            ' The title runs from just after the title meta tag up to 6 characters before the
            ' description meta tag. 28 is the length of the opening text searched for, so the
            ' InStr hit plus 28 is the first title character. If the description tag is missing,
            ' InStr gives 0, End_Pos_titel is -6 and the negative length makes Mid throw, which sets
            ' the error flag.
            Dim Start_Pos_titel As Integer = (InStr(Text_der_seite, "<meta name=" & Chr(34) & "title" & Chr(34) & " content=" & Chr(34)) + 28)
            Dim End_Pos_titel As Integer = (InStr(Text_der_seite, "<meta name=" & Chr(34) & "description" & Chr(34) & " content=" & Chr(34))) - 6
            Dim Titel_laenge As Integer = (End_Pos_titel - Start_Pos_titel)
            Name_des_videos = Mid(Text_der_seite, Start_Pos_titel, Titel_laenge)

            ' 21 is the length of "var watchUsername = '", so pos_3 is the first character of the
            ' name. The name ends at the next "';".
            pos_3 = (InStr(Text_der_seite, ("var watchUsername = '")) + 21)
            pos_4 = (InStr(pos_3, Text_der_seite, "';"))
            pos_5 = (pos_4 - pos_3)
            Name_des_herstellers = Mid(Text_der_seite, pos_3, pos_5)


            ' 41 is the length of the embedUrl prefix, so pos_1 is the first id character. The id
            ' ends where "&hl=de&fs=1';" begins.
            pos_1 = (InStr(Text_der_seite, ("var embedUrl = 'http://www.youtube.com/v/")) + 41)
            pos_2 = (InStr(pos_1, Text_der_seite, ("&hl=de&fs=1';")))
            pos_6 = pos_2 - pos_1
            Id_des_videos = (Mid(Text_der_seite, pos_1, pos_6))

            ' The token is read from the first "t=" after the id, up to the next "%3D". That "%3D"
            ' is not included, and qualy begins with "%3D" for every setting except low, where it
            ' is empty.
            pos_1 = (InStr(pos_2, Text_der_seite, ("t="))) + 2
            pos_2 = (InStr(pos_1, Text_der_seite, ("%3D")))
            pos_6 = pos_2 - pos_1
            Token_des_videos = (Mid(Text_der_seite, pos_1, pos_6))

            end_DL_url = "http://www.youtube.com/get_video?video_id=" & Id_des_videos & "&t=" & Token_des_videos & qualy
            ' Only the Content-Length of this request is used. The 5-second timeout makes a slow
            ' server fail into the error flag instead of blocking the add.
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(end_DL_url), HttpWebRequest)
            req.Timeout = 5000

            Dim resp As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
            ' Bytes divided by 1024 twice, rounded to 2 decimals. For example, 5,242,880 bytes
            ' gives 5.0.
            Größe_in_MB = System.Math.Round(resp.ContentLength / 1024 / 1024, 2) ' MB Size
            resp.Close()

        Catch ex2 As Exception
            beim_BGW_ein_fehler_aufgetreten_playlist = True
        End Try
    End Sub

    Private Sub ListView_ItemActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView.ItemActivate
        Dim number As Integer
        ' ItemActivate fires for a selected row, so index 0 is the first selected row.
        number = ListView.SelectedIndices(0)
        Player.Show()
        ' The list text is the sanitized file name, and ".flv" is appended to it. The folder text
        ' already ends with "\", as in the download modules.
        Player.AxWindowsMediaPlayer1.URL = TextBox_pfad.Text & ListView.Items(number).Text & ".flv"
    End Sub
End Class
