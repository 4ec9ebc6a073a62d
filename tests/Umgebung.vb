Imports System.Reflection
Imports YouTube_Downloader

' Starts the stand-in server of stubs/ for the whole run, on the port that http_proxy names (the
' README's test command sets it), and ends it afterwards.
Public Class Ersatzserver
    Implements IDisposable
    Private ReadOnly prozess As Process

    Public Sub New()
        Dim port = New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port
        prozess = Process.Start(New ProcessStartInfo("mono", "Ersatzserver.exe " & port) With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        For versuch = 1 To 100
            Try
                Using verbindung As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Return
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        prozess.Kill()
    End Sub
End Class

<CollectionDefinition("Programm")>
Public Class Programm
    Implements ICollectionFixture(Of Ersatzserver)
End Class

Public Module Umgebung
    ' What the start showed: Nothing, or "" for the folder dialog.
    Public Startdialog As String
    Public ReadOnly Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pfad.config")

    Public Function NeuerOrdner() As String
        Dim ordner = IO.Path.Combine(IO.Path.GetTempPath(), "yt-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(ordner)
        Return ordner
    End Function

    ' Mono's Windows Forms serves one UI thread well, so every test runs on this one.
    Private ReadOnly Auftraege As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Threading.Thread = UiThreadStarten()

    Private Function UiThreadStarten() As Threading.Thread
        Dim thread As New Threading.Thread(Sub()
                                               For Each auftrag In Auftraege.GetConsumingEnumerable()
                                                   auftrag()
                                               Next
                                           End Sub) With {.IsBackground = True}
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ' Runs test on the UI thread with Form1 as the program opens it (My.Forms, so that the download
    ' modules see the same form). pfad.config beside the program holds inhalt(ordner), by default a
    ' new empty folder with the "\" that the program adds; Nothing leaves no file. A folder dialog at
    ' the start is answered with that folder.
    Public Sub MitForm1(ByVal test As Action(Of Form1, String), Optional ByVal inhalt As Func(Of String, String) = Nothing)
        Dim fehler As Exception = Nothing
        Dim fertig As New Threading.ManualResetEventSlim()
        Auftraege.Add(
            Sub()
                Try
                    Dim ordner = NeuerOrdner()
                    Dim zeilen = If(inhalt Is Nothing, ordner & "\" & vbLf, inhalt(ordner))
                    IO.File.Delete(Config)
                    If zeilen IsNot Nothing Then IO.File.WriteAllText(Config, zeilen)
                    Dim f = Global.YouTube_Downloader.My.MyProject.Forms.Form1
                    Try
                        f.FolderBrowserDialog.SelectedPath = ordner
                        Startdialog = Meldung(AddressOf f.Show)
                        test(f, ordner)
                        ' No download may outlive its test.
                        WartenBis(AddressOf AlleFrei)
                    Finally
                        f.Dispose()
                    End Try
                Catch ex As Exception
                    fehler = ex
                End Try
                fertig.Set()
            End Sub)
        Assert.True(fertig.Wait(TimeSpan.FromMinutes(2)), "Der Test hängt.")
        If fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fehler).Throw()
    End Sub

    ' True when none of the six download slots is busy.
    Public Function AlleFrei() As Boolean
        Return Download_einzeln.download_1_fertig AndAlso Download_einzeln.download_2_fertig AndAlso Download_einzeln.download_3_fertig AndAlso
            Download_alles.download_1_fertig AndAlso Download_alles.download_2_fertig AndAlso Download_alles.download_3_fertig
    End Function

    ' Lets the thread's messages run until bedingung holds.
    Public Sub WartenBis(ByVal bedingung As Func(Of Boolean), Optional ByVal sekunden As Integer = 30)
        Dim ende = Now.AddSeconds(sekunden)
        Do Until bedingung()
            If Now > ende Then Throw New TimeoutException("Gewartet: " & sekunden & " s")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Runs aktion, which may open a modal window (a MsgBox or the folder dialog), and closes that
    ' window with its OK button. Returns the MsgBox's text, "" for another window, Nothing for none.
    Public Function Meldung(ByVal aktion As Action) As String
        Dim text As String = Nothing
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick,
            Sub()
                Dim fenster = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                If fenster Is Nothing Then Return
                uhr.Stop()
                Dim feld = fenster.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                text = If(feld Is Nothing, "", CStr(feld.GetValue(fenster)))
                fenster.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        uhr.Start()
        aktion()
        uhr.Dispose()
        Return text
    End Function

    ' Raises an event the way its control does, through the control's own non-public On... method.
    Public Sub Ausloesen(ByVal ziel As Object, ByVal methode As String, ByVal argumente As EventArgs)
        ziel.GetType().GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ziel, {argumente})
    End Sub

    ' Pastes a watch link of the stand-in server's data and presses the add button.
    Public Function Hinzufuegen(ByVal f As Form1, ByVal id As String) As String
        f.ComboBox_link.Text = "http://www.youtube.com/watch?v=" & id
        Return Meldung(AddressOf f.Button_add.PerformClick)
    End Function

    ' Adds the video in low quality and downloads it as the only checked row.
    Public Sub Herunterladen(ByVal f As Form1, ByVal id As String)
        f.RadioButton_low.Checked = True
        Hinzufuegen(f, id)
        f.ListView.Items(0).Checked = True
        f.Button_einzeln_downloaden.PerformClick()
        WartenBis(Function() Status(f, 0) = "Fertig")
    End Sub

    Public Function Status(ByVal f As Form1, ByVal zeile As Integer) As String
        Return f.ListView.Items(zeile).SubItems(3).Text
    End Function
End Module
