' Runs up to three parallel downloads of ListView rows, one WebClient per slot, each with its own
' idle flag and row index. download_berechnen starts the row at Form1.aktuelle_dl_nummer_einzeln
' in the first idle slot. That slot's completion handler later frees it and writes the final
' status into column 3. The progress handlers write the percentage into the same column. All three
' slots share Form1's ListView, path box and counters.
Imports System.Net
Module Download_einzeln
    ''' <summary>
    ''' Each client's DownloadFileCompleted and DownloadProgressChanged events are bound through
    ''' WithEvents to the handlers below.
    ''' </summary>
    Public WithEvents download_1 As New WebClient
    Public WithEvents download_2 As New WebClient
    Public WithEvents download_3 As New WebClient
    ''' <summary>
    ''' True means the slot is idle. All three start True, so the first three calls fill slots 1, 2
    ''' and 3 in turn.
    ''' </summary>
    Public download_1_fertig As Boolean = True
    Public download_2_fertig As Boolean = True
    Public download_3_fertig As Boolean = True
    ''' <summary>
    ''' Row index each slot is working on, which its event handlers use to find the row to update.
    ''' </summary>
    Public number1_download As Integer
    Public number2_download As Integer
    Public number3_download As Integer
    ''' <summary>
    ''' It does not advance Form1.aktuelle_dl_nummer_einzeln, so the caller must move that index
    ''' between calls or the same row is started again.
    ''' </summary>
    Public Sub download_berechnen()
        ' Only the first idle slot is considered: if slot 1 is idle but the row already reads
        ' "Fertig", the call returns without trying slots 2 or 3.
        If download_1_fertig = True Then
            If Form1.ListView.Items(Form1.aktuelle_dl_nummer_einzeln).SubItems(3).Text <> "Fertig" Then
                number1_download = Form1.aktuelle_dl_nummer_einzeln
                ' The slot is marked busy before the async start, so a second call made meanwhile
                ' picks the next slot.
                download_1_fertig = False
                ' Clears any earlier cancel request so it cannot mark this new download as
                ' "Abgebrochen".
                Form1.download_einzeln_abbrechen_1 = False
                Form1.aktuelle_dl_nummer_alle += 1
                Form1.ListView.Items(number1_download).BackColor = Color.Transparent
                ' URL comes from column 5, and the file name is the path box text, then column 0,
                ' then ".flv", with no separator added. For example, "D:\dl\" and "clip" give
                ' "D:\dl\clip.flv", so the path text must end in a separator.
                download_1.DownloadFileAsync(New Uri(Form1.ListView.Items(number1_download).SubItems(5).Text), Form1.TextBox_pfad.Text & Form1.ListView.Items(number1_download).SubItems(0).Text & ".flv")
                Exit Sub
            End If
        ElseIf download_2_fertig = True Then
            If Form1.ListView.Items(Form1.aktuelle_dl_nummer_einzeln).SubItems(3).Text <> "Fertig" Then
                number2_download = Form1.aktuelle_dl_nummer_einzeln
                download_2_fertig = False
                Form1.download_einzeln_abbrechen_2 = False
                Form1.aktuelle_dl_nummer_alle += 1
                Form1.ListView.Items(number2_download).BackColor = Color.Transparent
                download_2.DownloadFileAsync(New Uri(Form1.ListView.Items(number2_download).SubItems(5).Text), Form1.TextBox_pfad.Text & Form1.ListView.Items(number2_download).SubItems(0).Text & ".flv")
                Exit Sub
            End If
        ElseIf download_3_fertig = True Then
            If Form1.ListView.Items(Form1.aktuelle_dl_nummer_einzeln).SubItems(3).Text <> "Fertig" Then
                number3_download = Form1.aktuelle_dl_nummer_einzeln
                download_3_fertig = False
                Form1.download_einzeln_abbrechen_3 = False
                Form1.aktuelle_dl_nummer_alle += 1
                Form1.ListView.Items(number3_download).BackColor = Color.Transparent
                download_3.DownloadFileAsync(New Uri(Form1.ListView.Items(number3_download).SubItems(5).Text), Form1.TextBox_pfad.Text & Form1.ListView.Items(number3_download).SubItems(0).Text & ".flv")
                Exit Sub
            End If
        End If
    End Sub
    Public Sub download_1_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_1.DownloadFileCompleted

        ' The slot is freed first, so it is idle again whichever status the row ends with.
        download_1_fertig = True
        Form1.ListView.Items(number1_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items(number1_download).BackColor = Color.GreenYellow
        ' This check must come after the "Fertig" assignment so that a cancel flag or a failed
        ' download overrides it.
        If Form1.download_einzeln_abbrechen_1 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items(number1_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items(number1_download).BackColor = Color.OrangeRed
        End If
        ' The row is checked on every completion, whether it finished or was cancelled.
        Form1.ListView.Items(number1_download).Checked = True
    End Sub
    Private Sub download_2_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_2.DownloadFileCompleted
        download_2_fertig = True
        Form1.ListView.Items(number2_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items(number2_download).BackColor = Color.GreenYellow
        If Form1.download_einzeln_abbrechen_2 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items(number2_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items(number2_download).BackColor = Color.OrangeRed
        End If

        Form1.ListView.Items(number2_download).Checked = True
    End Sub
    Private Sub download_3_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_3.DownloadFileCompleted
        download_3_fertig = True
        Form1.ListView.Items(number3_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items(number3_download).BackColor = Color.GreenYellow
        If Form1.download_einzeln_abbrechen_3 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items(number3_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items(number3_download).BackColor = Color.OrangeRed
        End If
        Form1.ListView.Items(number3_download).Checked = True
    End Sub
    ''' <summary>
    ''' Progress overwrites the status column, which the completion handler later replaces with
    ''' "Fertig" or "Abgebrochen".
    ''' </summary>
    Private Sub download_1_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_1.DownloadProgressChanged
        Form1.ListView.Items(number1_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub
    Private Sub download_2_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_2.DownloadProgressChanged
        Form1.ListView.Items(number2_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub
    Private Sub download_3_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_3.DownloadProgressChanged
        Form1.ListView.Items(number3_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub
End Module
