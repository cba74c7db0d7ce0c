Imports DotNetWinPcap

Class FrmPrinc
    Private mInterface As Device = Nothing
    Private WithEvents mListener As WinpCap

    ''' <summary>
    ''' These arrays share one index per category. mtValues is indexed by EHisto, so the orders must
    ''' match.
    ''' </summary>
    Private mtHisto(3) As CtlGraph.ClsSerie
    Private mtValues(3) As Integer
    Private mtLbl(3) As Label
    Private mUseSize As Boolean

    Private Enum EHisto
        Lan2Lan = 0
        Lan2Wan = 1
        Wan2Lan = 2
        Reject = 3
        ' WAN to WAN has no slot of its own: it is counted with Reject, in the "Autre" label.
        Wan2Wan = Reject
    End Enum

    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If Not My.Settings.MouseSensitive Then
                ' CreateParams is read when the handle is created, so this click-through style
                ' does not follow later setting changes.
                cp.ExStyle = cp.ExStyle Or &H80000 Or &H20 ' WS_EX_LAYERED Or WS_EX_TRANSPARENT
            End If
            Return cp
        End Get
    End Property

    Private Sub FrmPrinc_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If mListener IsNot Nothing Then
            mListener.StopListen()
            mListener = Nothing
        End If
        ' Under Mono the tray icon does not join the form's components, so it goes with the bar here.
        NI.Dispose()
    End Sub

    Private Sub FrmPrinc_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim lColorA As Integer = 239
        Dim lColorB As Integer = 127

        mtLbl(EHisto.Lan2Lan) = LblLan
        mtLbl(EHisto.Lan2Wan) = LblToWan
        mtLbl(EHisto.Wan2Lan) = LblFromWan
        mtLbl(EHisto.Reject) = LblReject

        LblLan.BackColor = Color.FromArgb(lColorA, lColorB, lColorB)
        LblToWan.BackColor = Color.FromArgb(lColorB, lColorA, lColorB)
        LblFromWan.BackColor = Color.FromArgb(lColorB, lColorB, lColorA)
        LblReject.BackColor = Color.FromArgb(lColorA, lColorA, lColorA)

        For I As Integer = 0 To mtLbl.GetUpperBound(0)
            If mtLbl(I) IsNot Nothing Then
                ' The original caption is kept in Tag because Text is overwritten on every
                ' refresh.
                mtLbl(I).Tag = mtLbl(I).Text
            End If
        Next

        Dim lTransparent As Integer = 128
        mtHisto(EHisto.Lan2Lan) = New CtlGraph.ClsSerie("Lan to Lan", Color.FromArgb(lTransparent, 255, 0, 0))
        mtHisto(EHisto.Lan2Wan) = New CtlGraph.ClsSerie("Lan to Wan", Color.FromArgb(lTransparent, 0, 255, 0))
        mtHisto(EHisto.Wan2Lan) = New CtlGraph.ClsSerie("Wan to Lan", Color.FromArgb(lTransparent, 0, 0, 255))
        mtHisto(EHisto.Reject) = New CtlGraph.ClsSerie("Reject", Color.FromArgb(lTransparent, 255, 255, 255))
        Graph.AddSerie(mtHisto(EHisto.Reject))
        Graph.AddSerie(mtHisto(EHisto.Lan2Lan))
        Graph.AddSerie(mtHisto(EHisto.Lan2Wan))
        Graph.AddSerie(mtHisto(EHisto.Wan2Lan))
        LoadConfig()

        Graph.Activate = True
    End Sub

    Private Sub FermerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FermerToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ConfigurerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfigurerToolStripMenuItem.Click
        If FrmConfig.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        LoadConfig()
    End Sub

    Private Sub LoadConfig()
        For Each lDevice As Device In WinpCap.FindAllDevs
            ' The listener is restarted only when a matching device differs from the current one.
            ' If nothing matches, the old listener keeps running.
            If lDevice.Name = My.Settings.InterfaceName AndAlso mInterface IsNot lDevice Then
                StopListener()
                mInterface = lDevice
                mListener = New WinpCap
                mListener.Open("rpcap://" & lDevice.Name, 4096, 0, 10)
                mListener.StartListen()
            End If
        Next

        Me.TopMost = My.Settings.TopMost
        Me.Opacity = My.Settings.Transparency / 100.0
        PlaceWindow(My.Settings.Ancrage, My.Settings.Taille)

        mUseSize = My.Settings.UseSize
    End Sub

    ''' <summary>
    ''' Gives the bar its size, then places it by the anchor: LoadConfig passes the settings,
    ''' Repositionner the values of the dialog.
    ''' </summary>
    Friend Sub PlaceWindow(pAncrage As Integer, pTaille As Size)
        Me.Size = pTaille
        ' Ancrage packs the screen index times two plus the edge. For example, 3 means screen 1,
        ' bottom edge. A value past the last screen places the form at that screen's working-area
        ' origin.
        If pAncrage >= Screen.AllScreens.Length * 2 Then
            Me.Location = Screen.AllScreens(Screen.AllScreens.Length - 1).WorkingArea.Location
        Else
            Me.Width = Screen.AllScreens(pAncrage \ 2).WorkingArea.Width
            Me.Left = Screen.AllScreens(pAncrage \ 2).WorkingArea.Left
            If pAncrage Mod 2 = 0 Then
                Me.Top = Screen.AllScreens(pAncrage \ 2).WorkingArea.Top
            Else
                Me.Top = Screen.AllScreens(pAncrage \ 2).WorkingArea.Top + Screen.AllScreens(pAncrage \ 2).WorkingArea.Height - Me.Height
            End If
        End If
    End Sub

    Private Sub StopListener()
        If mListener Is Nothing Then Exit Sub
        mListener.StopListen()
        mListener = Nothing
    End Sub

    Private Sub mListener_OnReceivePacket(sender As Object, p As PacketHeader, ptData() As Byte) Handles mListener.OnReceivePacket
        Dim lOffsetIp As Integer = 14
        ' Bytes 12-13 hold the Ethernet type (0x0800 is IPv4) and the high nibble of byte 14 is
        ' the IP version. Any other frame, such as ARP or IPv6, is counted as Reject.
        If ptData(12) = &H8 AndAlso ptData(13) = &H0 AndAlso (ptData(lOffsetIp) And &HF0) = &H40 Then
            ' The IPv4 header starts at byte 14, so the source address is at 26 and the
            ' destination at 30.
            If IsPublicIp(ptData, lOffsetIp + 12) Then
                If IsPublicIp(ptData, lOffsetIp + 16) Then
                    mtValues(EHisto.Wan2Wan) += IIF(mUseSize, ptData.Length, 1)
                Else
                    mtValues(EHisto.Wan2Lan) += IIF(mUseSize, ptData.Length, 1)
                End If
            Else
                If IsPublicIp(ptData, lOffsetIp + 16) Then
                    mtValues(EHisto.Lan2Wan) += IIF(mUseSize, ptData.Length, 1)
                Else
                    mtValues(EHisto.Lan2Lan) += IIF(mUseSize, ptData.Length, 1)
                End If
            End If
        Else
            mtValues(EHisto.Reject) += IIF(mUseSize, ptData.Length, 1)
        End If
    End Sub

    ''' <summary>
    ''' Only 10.x, 172.16-31.x and 192.168.x count as local. Every other address, including loopback
    ''' and multicast, counts as public.
    ''' </summary>
    Private Function IsPublicIp(pIp() As Byte, Optional pOffset As Integer = 0) As Boolean
        Dim lFirst As Byte = pIp(pOffset)
        If lFirst = 10 Then Return False
        If lFirst = 172 Then
            Dim lSecond As Byte = pIp(pOffset + 1)
            If lSecond >= 16 AndAlso lSecond <= 31 Then Return False
            Return True
        End If
        If lFirst = 192 AndAlso pIp(pOffset + 1) = 168 Then Return False
        Return True
    End Function

    Private mTick As Long
    Private Sub Graph_RefreshGraphic(pSender As HistoriqueReseau.CtlGraph) Handles Graph.RefreshGraphic
        ' mTick is 0 until the first refresh, so settings are only reloaded after a gap of more
        ' than 30000 between two refreshes.
        If mTick + 30000 < TickCount And mTick > 0 Then
            LoadConfig()
        End If
        mTick = TickCount

        Dim lFormat As String

        For I As Integer = 0 To mtValues.GetUpperBound(0)
            mtHisto(I).AddPoint(mtValues(I))

            lFormat = CStr(mtLbl(I).Tag) & Environment.NewLine
            If mtLbl(I) IsNot Nothing Then
                If mUseSize Then
                    lFormat &= "Min : {0:0.00}" & Environment.NewLine & "Moy : {1:0.00}" & Environment.NewLine & "Act : {2:0.00}" & Environment.NewLine & "Max : {3:0.00}"
                    ' Byte counts are shown in kilobytes. For example, 3072 shows as 3.00.
                    mtLbl(I).Text = String.Format(lFormat, mtHisto(I).MinValue / 1024, mtHisto(I).MoyValue / 1024, mtValues(I) / 1024, mtHisto(I).MaxValue / 1024)
                Else
                    lFormat &= "Min : {0}" & Environment.NewLine & "Moy : {1:0.00}" & Environment.NewLine & "Act : {2}" & Environment.NewLine & "Max : {3}"
                    mtLbl(I).Text = String.Format(lFormat, mtHisto(I).MinValue, mtHisto(I).MoyValue, mtValues(I), mtHisto(I).MaxValue)
                End If
            End If
            ' Counters are cleared after each point, so every point is the total for one refresh
            ' interval.
            mtValues(I) = 0
        Next
    End Sub

    Private Sub DéplacerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DéplacerToolStripMenuItem.Click
        ' The next anchor position, back to 0 after the last screen's bottom edge.
        My.Settings.Ancrage = (My.Settings.Ancrage + 1) Mod (Screen.AllScreens.Length * 2)
        PlaceWindow(My.Settings.Ancrage, My.Settings.Taille)
    End Sub
End Class
