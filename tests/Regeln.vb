Imports YouTube_Downloader

' The rules, branches and error paths that the jobs rest on.
<Collection("Programm")>
Public Class Regeln

    <Fact>
    Public Sub Ohne_Ordner_in_pfad_config_fragt_der_Ordnerdialog()
        ' Two starts without a usable folder: pfad.config holding only a line break, and no
        ' pfad.config at all.
        For Each inhalt In {Function(ordner As String) vbLf, Function(ordner As String) CStr(Nothing)}
            MitForm1(Sub(f, ordner)
                         ' In both cases the start opens the folder dialog, which MitForm1 answers
                         ' with the new folder, so the box shows it with "\".
                         Assert.Equal("", Startdialog)
                         Assert.Equal(ordner & "\", f.TextBox_pfad.Text)
                     End Sub, inhalt)
        Next
    End Sub

    <Fact>
    Public Sub Die_vier_Qualitaeten_geben_ihr_fmt_und_ihre_Groesse()
        MitForm1(Sub(f, ordner)
                     ' Each tuple holds a quality button, the pattern the link's end must match
                     ' and the expected size column.
                     Dim qualitaeten = {(f.RadioButton_low, "&t=[\w-]+$", "0.25 MB"), (f.RadioButton_middle, "&t=[\w-]+%3D&fmt=18$", "1 MB"),
                                        (f.RadioButton_high, "&t=[\w-]+%3D&fmt=22$", "2 MB"), (f.RadioButton_highest, "&t=[\w-]+%3D&fmt=35$", "3 MB")}
                     For Each q In qualitaeten
                         ' Low quality sends no fmt, so its link ends right after the token
                         ' without %3D; the server trims trailing "=" from both tokens, so it
                         ' still matches.
                         q.Item1.Checked = True
                         Hinzufuegen(f, "k3Jx9QmB2aZ")
                         Assert.Matches(q.Item2, f.ListView.Items(0).SubItems(5).Text)
                         Assert.Equal(q.Item3, f.ListView.Items(0).SubItems(4).Text)
                         ' Clearing the list after each quality lets the next add land at row 0
                         ' instead of being refused as a duplicate.
                         f.Button_alle_löschen.PerformClick()
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub Ein_play_Link_wird_zum_Watch_Link()
        MitForm1(Sub(f, ordner)
                     ' The video id after the last "/" of the play link is turned into a watch
                     ' link.
                     f.ComboBox_link.Text = "http://www.youtube.com/user/melletix#play/uploads/2/Pb4Xe7rGm0Q"
                     Assert.Null(Meldung(AddressOf f.Button_add.PerformClick))
                     ' The rewritten watch link replaces the text of the link box before the video
                     ' is added.
                     Assert.Equal("http://www.youtube.com/watch?v=Pb4Xe7rGm0Q", f.ComboBox_link.Text)
                     Assert.Equal("Was_ist_ein_Proxy", f.ListView.Items(0).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Dasselbe_Video_zweimal_gibt_eine_Meldung_und_keine_Zeile()
        MitForm1(Sub(f, ordner)
                     Hinzufuegen(f, "Pb4Xe7rGm0Q")
                     Hinzufuegen(f, "Hq2Vn8sKd5M")
                     ' The message names the title and its position counted from 1, so the first
                     ' row is position 1.
                     Assert.Equal("Das Video Was_ist_ein_Proxy existiert bereits an Position 1 !", Hinzufuegen(f, "Pb4Xe7rGm0Q"))
                     ' The refused duplicate adds no row, leaving the two earlier ones.
                     Assert.Equal(2, f.ListView.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Links_die_kein_Video_sind()
        MitForm1(Sub(f, ordner)
                     ' Plain text fails both buttons, each with its own message naming its site.
                     f.ComboBox_link.Text = "kein Link"
                     Assert.Equal("Leider kein gültiger YouTube-Link!", Meldung(AddressOf f.Button_add.PerformClick))
                     Assert.Equal("Leider kein gültiger SemperVideo-Link!", Meldung(AddressOf f.Button_sempervideo.PerformClick))
                     ' A page the sites do not have ends the lookup without a row.
                     Assert.Null(Hinzufuegen(f, "unbekannt00"))
                     f.ComboBox_link.Text = "http://www.sempervideo.de/gibt-es-nicht/"
                     Assert.Null(Meldung(AddressOf f.Button_sempervideo.PerformClick))
                     Assert.Equal(0, f.ListView.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Ordner_gibt_es_eine_Meldung()
        MitForm1(Sub(f, ordner)
                     ' An empty folder path is refused by both buttons before any row is added.
                     f.TextBox_pfad.Text = ""
                     ' The message starts with the path in double quotes, here "" for the empty
                     ' one.
                     Const text = """""ist kein gültiger Speicherort. Bitte wähle deinen Speicherort aus."
                     Assert.Equal(text, Hinzufuegen(f, "Pb4Xe7rGm0Q"))
                     f.ComboBox_link.Text = "http://www.sempervideo.de/backup-anleitung/"
                     Assert.Equal(text, Meldung(AddressOf f.Button_sempervideo.PerformClick))
                     Assert.Equal(0, f.ListView.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Eine_Zeile_mit_Fertig_wird_nicht_noch_einmal_geladen()
        MitForm1(Sub(f, ordner)
                     ' Herunterladen leaves the row checked with status Fertig.
                     Herunterladen(f, "Hq2Vn8sKd5M")
                     Dim datei = IO.Path.Combine(ordner, "Mein_Urlaub_am_See.flv")
                     ' Deleting the file shows whether a second run would load it again.
                     IO.File.Delete(datei)
                     ' The row stays checked, yet no download starts for it, and no file appears.
                     f.Button_einzeln_downloaden.PerformClick()
                     WartenBis(AddressOf AlleFrei)
                     Assert.Equal("Fertig", Status(f, 0))
                     ' Download all passes over it too, and goes on to the next row.
                     Hinzufuegen(f, "Pb4Xe7rGm0Q")
                     ' Download all passes over the finished row and loads the new second row.
                     f.Button_alle_downloaden.PerformClick()
                     WartenBis(Function() Status(f, 1) = "Fertig")
                     WartenBis(AddressOf AlleFrei)
                     ' After all slots are free, the deleted file has still not come back.
                     Assert.False(IO.File.Exists(datei))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Ein_Download_der_scheitert_endet_nicht_als_Fertig()
        MitForm1(Sub(f, ordner)
                     Hinzufuegen(f, "Hq2Vn8sKd5M")
                     ' The download folder is gone before the download starts.
                     IO.Directory.Delete(ordner)
                     f.ListView.Items(0).Checked = True
                     f.Button_einzeln_downloaden.PerformClick()
                     ' The failed download frees its slot and leaves Abgebrochen instead of
                     ' Fertig.
                     WartenBis(AddressOf AlleFrei)
                     Assert.Equal("Abgebrochen", Status(f, 0))
                     f.ListView.Items(0).Checked = False
                     ' Download all checks the row again, so waiting for the check mark shows that
                     ' it reached this row.
                     f.Button_alle_downloaden.PerformClick()
                     WartenBis(Function() f.ListView.Items(0).Checked)
                     ' The failed row keeps Abgebrochen and its orange-red colour and never shows
                     ' Fertig.
                     Assert.Equal("Abgebrochen", Status(f, 0))
                     Assert.Equal(Color.OrangeRed, f.ListView.Items(0).BackColor)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Nach_Stop_werden_neue_Downloads_fertig()
        MitForm1(Sub(f, ordner)
                     ' Stop before any download has run must not block the downloads that come
                     ' after it.
                     f.Button_stop.PerformClick()
                     Herunterladen(f, "Hq2Vn8sKd5M")
                     f.Button_alle_löschen.PerformClick()
                     Hinzufuegen(f, "Pb4Xe7rGm0Q")
                     ' After a single download, a download-all run must also end green-yellow with
                     ' Fertig.
                     f.Button_alle_downloaden.PerformClick()
                     WartenBis(Function() Status(f, 0) = "Fertig")
                     Assert.Equal(Color.GreenYellow, f.ListView.Items(0).BackColor)
                 End Sub)
    End Sub
End Class
