Imports YouTube_Downloader

' One test for each job of shared/JOBS.md, through Form1 as the program opens it, with the
' stand-in server answering for the video site and SemperVideo.
<Collection("Programm")>
Public Class Jobs

    ''' <summary>
    ''' Runs the start as the user gets it: pfad.config holds the new folder plus "\" and a line
    ''' break, and the path box shows that first line unchanged.
    ''' </summary>
    <Fact>
    Public Sub Job01_Start_zeigt_den_Ordner_aus_pfad_config()
        MitForm1(Sub(f, ordner)
                     Assert.Equal(ordner & "\", f.TextBox_pfad.Text)
                     ' The tray icon's menu has exactly these three entries in this order, each
                     ' with its "&" accelerator marker.
                     Assert.Equal({"&Infos", "&Anzeigen", "B&eenden"}, f.NotifyIcon1.ContextMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job02_Ordner_waehlen()
        ' Meldung returns "" only when a modal window other than a message box opened, here the
        ' folder dialog, which it closes with OK.
        MitForm1(Sub(f, ordner)
                     Dim anderer = NeuerOrdner()
                     ' The dialog keeps this preset path when it is confirmed, so the box takes it
                     ' with "\" appended.
                     f.FolderBrowserDialog.SelectedPath = anderer
                     Assert.Equal("", Meldung(AddressOf f.Button_save_under.PerformClick))
                     Assert.Equal(anderer & "\", f.TextBox_pfad.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job03_Ordner_speichern()
        ' Saving overwrites pfad.config with exactly one line, the text of the path box.
        MitForm1(Sub(f, ordner)
                     f.TextBox_pfad.Text = NeuerOrdner() & "\"
                     f.Button_save_config.PerformClick()
                     Assert.Equal({f.TextBox_pfad.Text}, IO.File.ReadAllLines(Config))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job04_Video_hinzufuegen()
        ' High quality is chosen so that the link ends in fmt=22 and the size column reads 2 MB.
        MitForm1(Sub(f, ordner)
                     f.RadioButton_high.Checked = True
                     ' Null means no message box opened during the lookup of the watch page.
                     Assert.Null(Hinzufuegen(f, "k3Jx9QmB2aZ"))
                     ' The row's columns are title, position, author, status, size and download
                     ' link; the link is the last column.
                     Dim spalten = f.ListView.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()
                     Assert.Equal({"Linux_Tipps_Dateien_sicher_löschen", "1", "SemperVideo", "Bereit", "2 MB"}, spalten.Take(5))
                     ' The token of the server's Token function ends in "=", which the page sends
                     ' as %3D, so the link carries it encoded before fmt.
                     Assert.Matches("^http://www\.youtube\.com/get_video\?video_id=k3Jx9QmB2aZ&t=[\w-]+%3D&fmt=22$", spalten(5))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job05_Link_aus_der_Zwischenablage()
        ' A double-click on the tray icon takes the link from the clipboard and adds its video
        ' without a message.
        MitForm1(Sub(f, ordner)
                     Clipboard.SetText("http://www.youtube.com/watch?v=Hq2Vn8sKd5M")
                     Assert.Null(Meldung(Sub() Ausloesen(f.NotifyIcon1, "OnDoubleClick", EventArgs.Empty)))
                     Assert.Equal("Mein_Urlaub_am_See", f.ListView.Items(0).Text)
                     Assert.Equal("melletix", f.ListView.Items(0).SubItems(2).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job06_Alle_Videos_einer_SemperVideo_Seite()
        ' Every video embedded in the article page becomes one row, in the page's order.
        MitForm1(Sub(f, ordner)
                     f.ComboBox_link.Text = "http://www.sempervideo.de/backup-anleitung/"
                     Assert.Null(Meldung(AddressOf f.Button_sempervideo.PerformClick))
                     Assert.Equal({"Linux_Tipps_Dateien_sicher_löschen", "Backup__Wiederherstellung_Teil_1", "Windows_Tricks__Teil_2"},
                                  f.ListView.Items.Cast(Of ListViewItem).Select(Function(zeile) zeile.Text))
                     Assert.Equal({"1 MB", "1.5 MB", "1.25 MB"}, f.ListView.Items.Cast(Of ListViewItem).Select(Function(zeile) zeile.SubItems(4).Text))
                     ' The progress bar counts the page's videos: with three found, its maximum
                     ' and its value both end at 3.
                     Assert.Equal(3, f.ProgressBar1.Value)
                     Assert.Equal(3, f.ProgressBar1.Maximum)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job07_Markierte_herunterladen_hoechstens_drei_zugleich()
        MitForm1(Sub(f, ordner)
                     ' Five rows go in, but only the first four get checked below; the fifth must
                     ' stay untouched.
                     For Each id In {"k3Jx9QmB2aZ", "Rf7pL0wYt4E", "Zt6Wc1uNp9Y", "Hq2Vn8sKd5M", "Pb4Xe7rGm0Q"}
                         Hinzufuegen(f, id)
                     Next
                     For zeile = 0 To 3
                         f.ListView.Items(zeile).Checked = True
                     Next
                     ' Single downloads use three slots, so the fourth checked row waits for a
                     ' free one.
                     f.Button_einzeln_downloaden.PerformClick()
                     ' The click returns once the fourth row has a slot, which one of the first three freed.
                     Assert.Contains("Fertig", {Status(f, 0), Status(f, 1), Status(f, 2)})
                     ' Row 3 starts last, so its status is sampled on every pass to catch a moment
                     ' with a percentage.
                     Dim gesehen As New HashSet(Of String)
                     WartenBis(Function()
                                   gesehen.Add(Status(f, 3))
                                   Return Enumerable.Range(0, 4).All(Function(zeile) Status(f, zeile) = "Fertig")
                               End Function)
                     Assert.Contains(gesehen, Function(text) text.EndsWith("%"))
                     ' The unchecked fifth row keeps its starting status and gets no file.
                     Assert.Equal("Bereit", Status(f, 4))
                     Assert.Equal(Color.GreenYellow, f.ListView.Items(3).BackColor)
                     ' 1048576 bytes is the 1 MB the size column shows for this video; the server
                     ' sends the file in 32768-byte pieces, 32 here, with a pause after each.
                     Assert.Equal(1048576, New IO.FileInfo(IO.Path.Combine(ordner, "Linux_Tipps_Dateien_sicher_löschen.flv")).Length)
                     ' 655360 bytes is 0.625 MB; the same video in low quality is 131072 bytes, as
                     ' the later jobs show.
                     Assert.Equal(655360, New IO.FileInfo(IO.Path.Combine(ordner, "Mein_Urlaub_am_See.flv")).Length)
                     Assert.False(IO.File.Exists(IO.Path.Combine(ordner, "Was_ist_ein_Proxy.flv")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job08_Alle_herunterladen()
        MitForm1(Sub(f, ordner)
                     ' Low quality keeps both files small, 131072 and 196608 bytes, that is 0.125
                     ' and 0.1875 MB.
                     f.RadioButton_low.Checked = True
                     Hinzufuegen(f, "Hq2Vn8sKd5M")
                     Hinzufuegen(f, "Pb4Xe7rGm0Q")
                     f.Button_alle_downloaden.PerformClick()
                     WartenBis(Function() Status(f, 0) = "Fertig" AndAlso Status(f, 1) = "Fertig")
                     ' Downloading all also checks each row it handles, so the second row ends up
                     ' checked.
                     Assert.True(f.ListView.Items(1).Checked)
                     Assert.Equal(131072, New IO.FileInfo(IO.Path.Combine(ordner, "Mein_Urlaub_am_See.flv")).Length)
                     Assert.Equal(196608, New IO.FileInfo(IO.Path.Combine(ordner, "Was_ist_ein_Proxy.flv")).Length)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job09_Stop_bricht_die_Downloads_ab()
        MitForm1(Sub(f, ordner)
                     ' Highest quality gives the largest file, so the download is still running
                     ' when the next steps happen.
                     f.RadioButton_highest.Checked = True
                     Hinzufuegen(f, "Rf7pL0wYt4E")
                     f.ListView.Items(0).Checked = True
                     f.Button_einzeln_downloaden.PerformClick()
                     WartenBis(Function() Status(f, 0).EndsWith("%"))
                     ' Download all starts Timer_alle while the single download is still busy, so
                     ' Stop has both a timer and a download to end.
                     f.Button_alle_downloaden.PerformClick()
                     f.Button_stop.PerformClick()
                     ' Stop turns the timer off at once, while the running download ends on its
                     ' own thread and only later shows its status.
                     Assert.False(f.Timer_alle.Enabled)
                     WartenBis(Function() Status(f, 0) = "Abgebrochen")
                     ' An aborted row turns orange-red, as a finished one turns green-yellow.
                     Assert.Equal(Color.OrangeRed, f.ListView.Items(0).BackColor)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job10_Markierte_Zeilen_loeschen()
        MitForm1(Sub(f, ordner)
                     For Each id In {"Hq2Vn8sKd5M", "Pb4Xe7rGm0Q", "k3Jx9QmB2aZ"}
                         Hinzufuegen(f, id)
                     Next
                     ' Rows 0 and 2 are checked, so only the middle video must remain after the
                     ' deletion.
                     f.ListView.Items(0).Checked = True
                     f.ListView.Items(2).Checked = True
                     f.Button_einzeln_löschen.PerformClick()
                     Assert.Equal({"Was_ist_ein_Proxy"}, f.ListView.Items.Cast(Of ListViewItem).Select(Function(zeile) zeile.Text))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job11_Alle_Zeilen_loeschen()
        MitForm1(Sub(f, ordner)
                     Hinzufuegen(f, "Hq2Vn8sKd5M")
                     Hinzufuegen(f, "Pb4Xe7rGm0Q")
                     ' Deleting all empties the list whatever the rows' check marks are.
                     f.Button_alle_löschen.PerformClick()
                     Assert.Equal(0, f.ListView.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job12_In_den_Infobereich_und_sein_Menue()
        MitForm1(Sub(f, ordner)
                     ' Minimizing hides the window and its taskbar entry and shows the tray icon
                     ' in their place.
                     f.Button_minimize.PerformClick()
                     Assert.False(f.Visible)
                     Assert.False(f.ShowInTaskbar)
                     Assert.True(f.NotifyIcon1.Visible)
                     Dim menue = f.NotifyIcon1.ContextMenu.MenuItems
                     ' The first menu entry opens a message box with this text.
                     Assert.Equal("YouTube Downloader by melletix", Meldung(AddressOf menue(0).PerformClick))
                     ' The second entry brings the window back and hides the tray icon again.
                     menue(1).PerformClick()
                     Assert.True(f.Visible)
                     Assert.False(f.NotifyIcon1.Visible)
                     ' The third entry ends the program, which disposes the form.
                     menue(2).PerformClick()
                     Assert.True(f.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job13_Ein_geladenes_Video_abspielen()
        MitForm1(Sub(f, ordner)
                     ' The download ends with status Fertig before the row is activated.
                     Herunterladen(f, "Hq2Vn8sKd5M")
                     f.ListView.Items(0).Selected = True
                     ' Activating the selected row opens the Player form's default instance from
                     ' My.Forms, the same one read below.
                     Ausloesen(f.ListView, "OnItemActivate", EventArgs.Empty)
                     Dim player = Global.YouTube_Downloader.My.MyProject.Forms.Player
                     Assert.True(player.Visible)
                     ' The player's address is the download folder plus "\", the video's title and
                     ' ".flv".
                     Assert.Equal(ordner & "\Mein_Urlaub_am_See.flv", player.AxWindowsMediaPlayer1.URL)
                     ' The length check proves the address names the file just downloaded: 131072
                     ' bytes, the low-quality size.
                     Assert.Equal(131072, New IO.FileInfo(player.AxWindowsMediaPlayer1.URL).Length)
                     player.Dispose()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job14_Forum_und_Autor_oeffnen()
        ' Stands in for the desktop's opener: an xdg-open early on PATH that writes down its address.
        Dim ordner = NeuerOrdner()
        ' The script appends its first argument as one line to xdg-open.txt beside it.
        Dim opener = IO.Path.Combine(ordner, "xdg-open")
        Dim protokoll = opener & ".txt"
        IO.File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & protokoll & """" & vbLf)
        Process.Start("chmod", "+x " & opener).WaitForExit()
        ' The folder goes in front of PATH for the rest of the process, so this script is found
        ' before any other xdg-open.
        Environment.SetEnvironmentVariable("PATH", ordner & ":" & Environment.GetEnvironmentVariable("PATH"))
        MitForm1(Sub(f, downloads)
                     ' geoeffnet counts the clicks so far; waiting until the log has that many
                     ' lines keeps the two openings in order.
                     Dim geoeffnet = 0
                     For Each link In {f.LinkLabel1, f.LinkLabel2}
                         Ausloesen(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                         geoeffnet += 1
                         WartenBis(Function() IO.File.Exists(protokoll) AndAlso IO.File.ReadAllLines(protokoll).Length = geoeffnet)
                     Next
                 End Sub)
        ' The forum link opens first and the author's site second, matching the order of the two
        ' labels clicked.
        Assert.Equal({"http://www.sempervideo.de/bbpress/topic.php?id=1193", "http://www.melletix.de"}, IO.File.ReadAllLines(protokoll))
    End Sub

    <Fact>
    Public Sub Job15_Schliessen_bricht_die_Downloads_ab()
        MitForm1(Sub(f, ordner)
                     ' Highest quality keeps the download running long enough for the close to
                     ' catch it.
                     f.RadioButton_highest.Checked = True
                     Hinzufuegen(f, "Rf7pL0wYt4E")
                     f.Button_alle_downloaden.PerformClick()
                     WartenBis(Function() Status(f, 0).EndsWith("%"))
                     ' Form1_FormClosing runs first; the test then keeps the window open to read it.
                     AddHandler f.FormClosing, Sub(sender, e) e.Cancel = True
                     f.Close()
                     ' Closing stops Timer_alle just as Stop does.
                     Assert.False(f.Timer_alle.Enabled)
                     ' The aborted download still reports Abgebrochen in the row of the window
                     ' kept open.
                     WartenBis(Function() Status(f, 0) = "Abgebrochen")
                 End Sub)
    End Sub
End Class
