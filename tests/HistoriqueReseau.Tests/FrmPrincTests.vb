Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text.RegularExpressions

' The bar as the program joins it: settings, graph refresh, capture, tray menu and dialog. Forms and
' settings are shared state, so the runner takes the tests one at a time.
Public Class FrmPrincTests
    Implements IDisposable

    ''' <summary>
    ''' Dispose reads this field, so every test must call OpenBar before it ends.
    ''' </summary>
    Private mBar As FrmPrinc

    Public Sub New()
        ' Each test gets a fresh instance, so resetting here keeps earlier tests and saved user
        ' values from changing the bar's layout or interface.
        My.Settings.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Fermer_ClosesTheBarAndStopsTheCapture has already disposed the bar, which is why the
        ' close is guarded.
        If Not mBar.IsDisposed Then mBar.Close()
        ' Reset again because Configurer tests save settings, and the saved values would otherwise
        ' carry over to later runs.
        My.Settings.Reset()
    End Sub

    Private Sub OpenBar()
        mBar = New FrmPrinc
        mBar.Show()
        ' Lets the form handle its pending show and load messages before the test reads its bounds
        ' or labels.
        Application.DoEvents()
    End Sub

    ' Pumps the messages until the graph's next refresh has rewritten the labels.
    Private Sub WaitRefresh()
        Dim lDone As Boolean
        Dim lHandler As CtlGraph.RefreshGraphicEventHandler = Sub(pSender) lDone = True
        AddHandler mBar.Graph.RefreshGraphic, lHandler
        ' The five-second limit keeps a refresh that never comes from hanging the run; the
        ' assertion below then reports it.
        Dim lLimit As Date = Date.Now.AddSeconds(5)
        While Not lDone AndAlso Date.Now < lLimit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' The handler is removed so later waits don't fire on this test's flag.
        RemoveHandler mBar.Graph.RefreshGraphic, lHandler
        Assert.True(lDone, "no refresh")
    End Sub

    Private Shared Function Act(pLabel As Label) As String
        ' Takes the first run of non-space characters after "Act : ". It returns an empty string
        ' when the label holds no such line.
        Return Regex.Match(pLabel.Text, "Act : (\S+)").Groups(1).Value
    End Function

    Private Function Listener() As DotNetWinPcap.WinpCap
        ' Reads the bar's private listener field by name through reflection. Renaming that field
        ' in FrmPrinc breaks this helper.
        Return CType(GetType(FrmPrinc).GetField("_mListener", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mBar), DotNetWinPcap.WinpCap)
    End Function

    ' Opens Configurer from the tray menu; pAction works the dialog once it is up and closes it.
    Private Sub InDialog(pAction As Action(Of FrmConfig))
        Dim lError As Exception = Nothing
        ' The timer is armed before the click, so its Tick, raised by the message pump while the
        ' dialog is up, can find the dialog.
        Dim lTimer As New Timer With {.Interval = 100}
        AddHandler lTimer.Tick, Sub()
                                    ' Stopped first so that the action runs only once, even though
                                    ' working the dialog pumps messages.
                                    lTimer.Stop()
                                    Dim lDialog As FrmConfig = Application.OpenForms.OfType(Of FrmConfig).First
                                    Try
                                        pAction(lDialog)
                                    Catch ex As Exception
                                        lError = ex
                                        lDialog.Close()
                                    End Try
                                End Sub
        lTimer.Start()
        mBar.ConfigurerToolStripMenuItem.PerformClick()
        lTimer.Dispose()
        If lError IsNot Nothing Then Throw New Exception("in the dialog", lError)
    End Sub

    Private Shared Sub SendDatagrams()
        Using lClient As New UdpClient
            For I As Integer = 1 To 5
                ' Five ten-byte datagrams to the discard port on loopback. Nothing needs to
                ' receive them; they only have to cross the lo interface.
                lClient.Send(New Byte(9) {}, 10, "127.0.0.1", 9)
            Next
        End Using
        ' Gives the polling capture thread time to pick up the frames and raise its events.
        Threading.Thread.Sleep(300)
    End Sub

    ' An Ethernet frame of pLength bytes: IPv4 from pSource to pDestination, or ARP without them.
    Private Shared Function Frame(pSource As String, pDestination As String, Optional pLength As Integer = 60) As Byte()
        ' Zero-filled: pLength only sets the frame size, which the UseSize test counts.
        Dim ltFrame(pLength - 1) As Byte
        ' Bytes 12 and 13 hold the Ethernet type: 8 then 6 marks ARP, and 8 then 0 marks IPv4.
        ltFrame(12) = 8
        If pSource Is Nothing Then
            ltFrame(13) = 6
        Else
            ' &H45 is IPv4 with a five-word header, which puts the source address at byte 26 (14 +
            ' 12) and the destination at byte 30 (14 + 16).
            ltFrame(14) = &H45
            Net.IPAddress.Parse(pSource).GetAddressBytes.CopyTo(ltFrame, 26)
            Net.IPAddress.Parse(pDestination).GetAddressBytes.CopyTo(ltFrame, 30)
        End If
        Return ltFrame
    End Function

    Private Sub Receive(ParamArray ptFrames()() As Byte)
        ' Feeds frames straight to the bar's private packet handler, so classification is tested
        ' without a capture device; the sender and header are passed as Nothing.
        Dim lHandler As MethodInfo = GetType(FrmPrinc).GetMethod("mListener_OnReceivePacket", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each ltFrame As Byte() In ptFrames
            lHandler.Invoke(mBar, {Nothing, Nothing, ltFrame})
        Next
    End Sub

    <Fact>
    Public Sub Start_PlacesTheBarBySettingsAndRefreshesTheLabels()
        My.Settings.Taille = New Size(800, 120)
        OpenBar()
        Assert.True(mBar.Visible)
        ' With the default anchor 0, the bar sits at the top of the first screen, spans its
        ' working-area width and takes its height from Taille, here 120.
        Assert.Equal(New Rectangle(Screen.AllScreens(0).WorkingArea.Left, 0, Screen.AllScreens(0).WorkingArea.Width, 120), mBar.Bounds)
        WaitRefresh()
        For Each lLabel As Label In {mBar.LblLan, mBar.LblToWan, mBar.LblFromWan, mBar.LblReject}
            ' No frames have been received yet, so every figure is 0. The average has two
            ' decimals, and either separator is accepted so the test passes in any culture.
            Assert.Matches("\nMin : 0\r?\nMoy : 0[.,]00\r?\nAct : 0\r?\nMax : 0$", lLabel.Text)
        Next
    End Sub

    <Fact>
    Public Sub TrafficHistory_DatagramsTo127001ShowInAutre()
        My.Settings.InterfaceName = "lo"
        OpenBar()
        SendDatagrams()
        WaitRefresh()
        ' At least 5 rather than exactly 5, because other loopback traffic captured at the same
        ' time also counts.
        Assert.True(CInt(Act(mBar.LblReject)) >= 5, mBar.LblReject.Text)
    End Sub

    <Fact>
    Public Sub Classifier_CountsEachFrameInItsCategory()
        OpenBar()
        Receive(Frame("192.168.1.2", "10.0.0.1"), Frame("172.16.0.5", "8.8.8.8"), Frame("172.31.255.1", "1.1.1.1"),
                Frame("8.8.8.8", "192.168.0.1"), Frame("172.15.0.1", "172.32.0.1"), Frame(Nothing, Nothing))
        WaitRefresh()
        Assert.Equal({"1", "2", "1", "2"}, {Act(mBar.LblLan), Act(mBar.LblToWan), Act(mBar.LblFromWan), Act(mBar.LblReject)})
    End Sub

    <Fact>
    Public Sub Classifier_UseSizeShowsKilobytes()
        My.Settings.UseSize = True
        OpenBar()
        Receive(Frame("10.0.0.1", "10.0.0.2", 3072))
        WaitRefresh()
        ' One 3072-byte frame counts as 3072 / 1024 = 3.00 kilobytes, formatted with the current
        ' culture's separator.
        Assert.Equal(3.0.ToString("0.00"), Act(mBar.LblLan))
    End Sub

    <Fact>
    Public Sub Configurer_ValiderSavesAndTheBarReloads_AnnulerKeeps()
        ' The saved anchor names a screen that is gone: the dialog shows the last screen's top.
        My.Settings.Ancrage = Screen.AllScreens.Length * 2
        OpenBar()
        Dim lItems As New List(Of String)
        Dim lAncrage As Object = Nothing
        InDialog(Sub(pDialog)
                     For Each lItem As Object In pDialog.CmbInterface.Items
                         lItems.Add(lItem.ToString)
                     Next
                     lAncrage = pDialog.CmbAncrage.SelectedItem
                     pDialog.CmbInterface.SelectedIndex = lItems.IndexOf("lo")
                     pDialog.UDSizeY.Value = 150
                     pDialog.UDTransparency.Value = 80
                     pDialog.ChkTopMost.Checked = False
                     ' OK saves and closes the dialog. The checks below reload the saved store and
                     ' also look at the bar, to show that the values were both saved and applied.
                     pDialog.CmdOK.PerformClick()
                 End Sub)
        Assert.Equal("<aucun>", lItems(0))
        Assert.Equal($"Ecran {Screen.AllScreens.Length - 1} Haut", lAncrage)
        Assert.Contains("lo", lItems)
        My.Settings.Reload()
        Assert.Equal({"lo", "150", "80", "False"}, {My.Settings.InterfaceName, CStr(My.Settings.Taille.Height), CStr(My.Settings.Transparency), CStr(My.Settings.TopMost)})
        ' A transparency setting of 80 becomes an opacity of 0.8.
        Assert.Equal({"150", "0.8", "False"}, {CStr(mBar.Height), CStr(mBar.Opacity), CStr(mBar.TopMost)})
        Assert.NotNull(Listener())

        InDialog(Sub(pDialog)
                     pDialog.CmbInterface.SelectedIndex = 0
                     pDialog.UDSizeY.Value = 100
                     pDialog.CmdCancel.PerformClick()
                 End Sub)
        My.Settings.Reload()
        ' Cancel leaves both the saved settings and the bar as the first dialog left them, with a
        ' height of 150.
        Assert.Equal({"lo", "150", "150"}, {My.Settings.InterfaceName, CStr(My.Settings.Taille.Height), CStr(mBar.Height)})
    End Sub

    <Fact>
    Public Sub Repositionner_PlacesTheBarAtOnceWithoutSaving()
        OpenBar()
        Dim lBounds As Rectangle
        InDialog(Sub(pDialog)
                     pDialog.CmbAncrage.SelectedItem = "Ecran 0 Bas"
                     pDialog.UDSizeY.Value = 100
                     pDialog.CmdWindowReplace.PerformClick()
                     ' The bounds are read while the dialog is still open, to show that the bar
                     ' moved before any save: the bottom of screen 0 minus 100, with a height of
                     ' 100.
                     lBounds = mBar.Bounds
                     pDialog.CmdCancel.PerformClick()
                 End Sub)
        Assert.Equal(Screen.AllScreens(0).WorkingArea.Bottom - 100, lBounds.Top)
        Assert.Equal(100, lBounds.Height)
        My.Settings.Reload()
        ' Cancel leaves the default anchor 0 and the default height 180 in the saved store.
        Assert.Equal(0, My.Settings.Ancrage)
        Assert.Equal(180, My.Settings.Taille.Height)
    End Sub

    <Fact>
    Public Sub Deplacer_MovesTheBarToTheNextAnchor()
        OpenBar()
        mBar.DéplacerToolStripMenuItem.PerformClick()
        ' The first click moves the anchor from 0 to 1, the bottom of screen 0, at the default
        ' height of 180. The second click brings the bar back to anchor 0 at the top.
        Assert.Equal({1, Screen.AllScreens(0).WorkingArea.Bottom - 180}, {My.Settings.Ancrage, mBar.Top})
        mBar.DéplacerToolStripMenuItem.PerformClick()
        Assert.Equal({0, 0}, {My.Settings.Ancrage, mBar.Top})
    End Sub

    <Fact>
    Public Sub Fermer_ClosesTheBarAndStopsTheCapture()
        My.Settings.InterfaceName = "lo"
        OpenBar()
        Dim lCount As Integer
        ' Interlocked is used because the event is raised on the capture thread, not the test
        ' thread.
        AddHandler Listener().OnReceivePacket, Sub(pSender, pHeader, ptData) Threading.Interlocked.Increment(lCount)
        SendDatagrams()
        Assert.True(lCount > 0)
        mBar.FermerToolStripMenuItem.PerformClick()
        Assert.True(mBar.IsDisposed)
        lCount = 0
        SendDatagrams()
        ' After Fermer, no event arrives for the new datagrams, showing that the capture thread
        ' has stopped.
        Assert.Equal(0, lCount)
    End Sub
End Class
