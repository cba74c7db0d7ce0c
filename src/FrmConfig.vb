''' <summary>
''' Settings dialog for the bar. On load it fills each control from My.Settings, listing
''' "&lt;aucun&gt;" plus every WinPcap device, and one top and one bottom entry per screen. OK
''' writes the controls back and saves, while Cancel closes without saving. The replace button moves
''' the owning bar using the current values.
''' </summary>
Friend Class FrmConfig

    Private Sub CmdCancel_Click(sender As Object, e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As System.EventArgs) Handles CmdOK.Click
        ' Cleared first so that picking "<aucun>", which is a string and not a Device, saves an
        ' empty name.
        My.Settings.InterfaceName = ""
        If CmbInterface.SelectedItem IsNot Nothing AndAlso TypeOf CmbInterface.SelectedItem Is DotNetWinPcap.Device Then
            My.Settings.InterfaceName = CType(CmbInterface.SelectedItem, DotNetWinPcap.Device).Name
        End If
        ' Index into the list built on load, where screen n has 2n for its top edge and 2n+1 for
        ' its bottom. For example, screen 1 bottom is 3.
        My.Settings.Ancrage = CmbAncrage.SelectedIndex

        My.Settings.Taille = New Size(CInt(UDSizeX.Value), CInt(UDSizeY.Value))
        My.Settings.MouseSensitive = ChkMouseSensitive.Checked

        My.Settings.TopMost = ChkTopMost.Checked

        My.Settings.Transparency = CInt(UDTransparency.Value)
        My.Settings.UseSize = ChkUseSize.Checked

        My.Settings.Save()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FrmConfig_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        'Interface réseau
        CmbInterface.Items.Clear()
        CmbInterface.Items.Add("<aucun>")
        CmbInterface.Items.AddRange(DotNetWinPcap.WinpCap.FindAllDevs().ToArray())
        ' "<aucun>" is the default. The loop below then selects the device whose name matches the
        ' saved one, so an empty or vanished name keeps "<aucun>".
        CmbInterface.SelectedIndex = 0
        For Each obj As Object In CmbInterface.Items
            If TypeOf obj Is DotNetWinPcap.Device _
                AndAlso CType(obj, DotNetWinPcap.Device).Name = My.Settings.InterfaceName Then
                CmbInterface.SelectedItem = obj
            End If
        Next

        'Ancrage
        With CmbAncrage.Items
            .Clear()
            For i As Int32 = 0 To System.Windows.Forms.Screen.AllScreens.Length - 1
                .Add("Ecran " & i.ToString() & " Haut")
                .Add("Ecran " & i.ToString() & " Bas")
            Next
        End With
        ' A saved index past the current screens (one since unplugged) shows the last screen's top
        ' edge, where the bar then stands.
        CmbAncrage.SelectedIndex = If(My.Settings.Ancrage < CmbAncrage.Items.Count, My.Settings.Ancrage, CmbAncrage.Items.Count - 2)

        'Taille
        If UDSizeX.Maximum < My.Settings.Taille.Width Then
            ' Maximum is raised before Value is set, since NumericUpDown throws on a value above
            ' Maximum.
            UDSizeX.Maximum = My.Settings.Taille.Width
        End If
        UDSizeX.Value = My.Settings.Taille.Width

        If UDSizeY.Maximum < My.Settings.Taille.Height Then
            UDSizeY.Maximum = My.Settings.Taille.Height
        End If
        UDSizeY.Value = My.Settings.Taille.Height

        'transparence
        UDTransparency.Value = My.Settings.Transparency

        'Reactive à la souris
        ChkMouseSensitive.Checked = My.Settings.MouseSensitive

        'au premier plan
        ChkTopMost.Checked = My.Settings.TopMost

        'utilise la taille
        ChkUseSize.Checked = My.Settings.UseSize
    End Sub

    Private Sub CmdWindowReplace_Click(sender As Object, e As System.EventArgs) Handles CmdWindowReplace.Click
        ' The bar that opened the dialog is placed at once; nothing is saved until Valider.
        CType(Owner, FrmPrinc).PlaceWindow(CmbAncrage.SelectedIndex, New Size(CInt(UDSizeX.Value), CInt(UDSizeY.Value)))
    End Sub
End Class
