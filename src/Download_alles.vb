' Runs the rows of Form1's ListView through three WebClient slots, so up to three files download
' at once. download_berechnen gives the next row to an idle slot, marks that slot busy and moves
' Form1's shared row counter on. Each slot's completion handler frees the slot and writes the
' result into that row, and its progress handler shows the percentage in column 3. Each slot keeps
' its own row index, so the handlers of one slot never touch another slot's row. This module never
' calls download_berechnen itself, so something on Form1 has to keep calling it to refill freed
' slots.
Imports System
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Net

Module Download_alles
    ''' <summary>
    ''' Each client is one download slot. WithEvents lets the Handles clauses below attach its
    ''' completion and progress events.
    ''' </summary>
    Public WithEvents download_1 As New System.Net.WebClient
    Public WithEvents download_2 As New System.Net.WebClient
    Public WithEvents download_3 As New System.Net.WebClient
    ''' <summary>
    ''' True means the slot is idle, so the first three calls can fill all three slots.
    ''' download_berechnen sets the flag to False before starting, and the completion handler sets
    ''' it back to True.
    ''' </summary>
    Public download_1_fertig As Boolean = True
    Public download_2_fertig As Boolean = True
    Public download_3_fertig As Boolean = True

    ''' <summary>
    ''' These hold the row index that each slot is downloading, and that slot's handlers read it.
    ''' The value stays after completion until the slot is reused.
    ''' </summary>
    Public number1_download As Integer
    Public number2_download As Integer
    Public number3_download As Integer

    ''' <summary>
    ''' Starts at most one download per call, on the first idle slot in the order 1, 2, 3, so
    ''' filling all three slots takes three calls. A row that already reads "Fertig" is passed
    ''' over: the call only moves the row counter on. Once aktuelle_dl_nummer_alle reaches
    ''' alle_downloads, nothing is started.
    ''' </summary>
    Public Sub download_berechnen()
        ' Rows are visited by a counter that only goes up. Once it equals the total, every row has
        ' been handed out or skipped.
        If Not Form1.alle_downloads = Form1.aktuelle_dl_nummer_alle Then
            If download_1_fertig = True Then
                If Not Form1.ListView.Items().Item(Form1.aktuelle_dl_nummer_alle).SubItems(3).Text = "Fertig" Then
                    number1_download = Form1.aktuelle_dl_nummer_alle
                    download_1_fertig = False
                    Form1.download_alles_abbrechen_1 = False
                    ' The row index is saved in number1_download before the counter moves on,
                    ' because the handlers find the row through it and not through the counter.
                    Form1.aktuelle_dl_nummer_alle += 1
                    ' Clears a colour left from an earlier result, such as OrangeRed from a
                    ' cancelled attempt.
                    Form1.ListView.Items().Item(number1_download).BackColor = Color.Transparent
                    ' The URL comes from column 5. The target is the path text box joined directly
                    ' to column 0 plus ".flv", with no separator added, so "C:\Videos\" and "clip"
                    ' give "C:\Videos\clip.flv".
                    download_1.DownloadFileAsync(New Uri(Form1.ListView.Items().Item(number1_download).SubItems(5).Text), Form1.TextBox_pfad.Text + Form1.ListView.Items().Item(number1_download).SubItems(0).Text + ".flv")
                Else
                    Form1.aktuelle_dl_nummer_alle += 1
                End If
            ElseIf download_2_fertig = True Then
                ' Slot 2 is only used while slot 1 is busy. It takes the same steps with its own
                ' flag, cancel flag and row variable.
                If Not Form1.ListView.Items().Item(Form1.aktuelle_dl_nummer_alle).SubItems(3).Text = "Fertig" Then
                    number2_download = Form1.aktuelle_dl_nummer_alle
                    download_2_fertig = False
                    Form1.download_alles_abbrechen_2 = False
                    Form1.aktuelle_dl_nummer_alle += 1
                    Form1.ListView.Items().Item(number2_download).BackColor = Color.Transparent
                    download_2.DownloadFileAsync(New Uri(Form1.ListView.Items().Item(number2_download).SubItems(5).Text), Form1.TextBox_pfad.Text + Form1.ListView.Items().Item(number2_download).SubItems(0).Text + ".flv")
                Else
                    Form1.aktuelle_dl_nummer_alle += 1
                End If
            ElseIf download_3_fertig = True Then
                ' When all three slots are busy, the call changes nothing and the counter stays
                ' where it is.
                If Not Form1.ListView.Items().Item(Form1.aktuelle_dl_nummer_alle).SubItems(3).Text = "Fertig" Then
                    number3_download = Form1.aktuelle_dl_nummer_alle
                    download_3_fertig = False
                    Form1.download_alles_abbrechen_3 = False
                    Form1.aktuelle_dl_nummer_alle += 1
                    Form1.ListView.Items().Item(number3_download).BackColor = Color.Transparent
                    download_3.DownloadFileAsync(New Uri(Form1.ListView.Items().Item(number3_download).SubItems(5).Text), Form1.TextBox_pfad.Text + Form1.ListView.Items().Item(number3_download).SubItems(0).Text + ".flv")
                Else
                    Form1.aktuelle_dl_nummer_alle += 1
                End If
            End If
        End If
    End Sub

    Public Sub download_1_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_1.DownloadFileCompleted
        ' The slot is freed first. The row is set to Fertig/green and then switched to
        ' Abgebrochen/red when this slot's cancel flag is set or the download failed. Either way
        ' the row ends up checked.
        download_1_fertig = True
        Form1.ListView.Items().Item(number1_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items().Item(number1_download).BackColor = Color.GreenYellow
        ' The slot's cancel flag was reset to False when this download started, so only a cancel
        ' set during this download turns the row red. e.Error covers failed transfers.
        If Form1.download_alles_abbrechen_1 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items().Item(number1_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items().Item(number1_download).BackColor = Color.OrangeRed
        End If
        Form1.ListView.Items().Item(number1_download).Checked = True
    End Sub
    ''' <summary>
    ''' Mirrors the slot 1 handler: it frees slot 2, records Fertig or Abgebrochen on the
    ''' number2_download row and checks that row.
    ''' </summary>
    Private Sub download_2_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_2.DownloadFileCompleted
        download_2_fertig = True
        Form1.ListView.Items().Item(number2_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items().Item(number2_download).BackColor = Color.GreenYellow
        If Form1.download_alles_abbrechen_2 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items().Item(number2_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items().Item(number2_download).BackColor = Color.OrangeRed
        End If
        Form1.ListView.Items().Item(number2_download).Checked = True
    End Sub
    ''' <summary>
    ''' Mirrors the slot 1 handler for slot 3 and its number3_download row.
    ''' </summary>
    Private Sub download_3_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles download_3.DownloadFileCompleted
        download_3_fertig = True
        Form1.ListView.Items().Item(number3_download).SubItems(3).Text = "Fertig"
        Form1.ListView.Items().Item(number3_download).BackColor = Color.GreenYellow
        If Form1.download_alles_abbrechen_3 = True OrElse e.Error IsNot Nothing Then
            Form1.ListView.Items().Item(number3_download).SubItems(3).Text = "Abgebrochen"
            Form1.ListView.Items().Item(number3_download).BackColor = Color.OrangeRed
        End If
        Form1.ListView.Items().Item(number3_download).Checked = True
    End Sub

    ''' <summary>
    ''' Overwrites the status column with text such as "42%". The completion handler later replaces
    ''' it with Fertig or Abgebrochen.
    ''' </summary>
    Private Sub download_1_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_1.DownloadProgressChanged
        Form1.ListView.Items().Item(number1_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub download_2_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_2.DownloadProgressChanged
        Form1.ListView.Items().Item(number2_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub download_3_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles download_3.DownloadProgressChanged
        Form1.ListView.Items().Item(number3_download).SubItems(3).Text = e.ProgressPercentage & "%"
    End Sub

End Module
