<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPrinc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrinc))
        Dim TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
        Me.LblLan = New System.Windows.Forms.Label()
        Me.LblReject = New System.Windows.Forms.Label()
        Me.LblFromWan = New System.Windows.Forms.Label()
        Me.LblToWan = New System.Windows.Forms.Label()
        Me.NI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MnuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConfigurerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DéplacerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FermerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Graph = New HistoriqueReseau.CtlGraph()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel.SuspendLayout()
        Me.MnuTray.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        TableLayoutPanel.BackColor = System.Drawing.Color.Black
        TableLayoutPanel.ColumnCount = 1
        TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel.Controls.Add(Me.LblLan, 0, 0)
        TableLayoutPanel.Controls.Add(Me.LblReject, 0, 1)
        TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Left
        TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        TableLayoutPanel.Name = "TableLayoutPanel"
        TableLayoutPanel.RowCount = 2
        TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel.Size = New System.Drawing.Size(119, 180)
        TableLayoutPanel.TabIndex = 1
        '
        'LblLan
        '
        Me.LblLan.AutoSize = True
        Me.LblLan.BackColor = System.Drawing.Color.Lime
        Me.LblLan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblLan.Location = New System.Drawing.Point(4, 0)
        Me.LblLan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblLan.Name = "LblLan"
        Me.LblLan.Size = New System.Drawing.Size(111, 90)
        Me.LblLan.TabIndex = 0
        Me.LblLan.Text = "Trafic LAN"
        Me.LblLan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblReject
        '
        Me.LblReject.AutoSize = True
        Me.LblReject.BackColor = System.Drawing.Color.Lime
        Me.LblReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblReject.Location = New System.Drawing.Point(4, 90)
        Me.LblReject.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblReject.Name = "LblReject"
        Me.LblReject.Size = New System.Drawing.Size(111, 90)
        Me.LblReject.TabIndex = 2
        Me.LblReject.Text = "Autre"
        Me.LblReject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFromWan
        '
        Me.LblFromWan.AutoSize = True
        Me.LblFromWan.BackColor = System.Drawing.Color.Lime
        Me.LblFromWan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFromWan.Location = New System.Drawing.Point(4, 0)
        Me.LblFromWan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblFromWan.Name = "LblFromWan"
        Me.LblFromWan.Size = New System.Drawing.Size(104, 90)
        Me.LblFromWan.TabIndex = 3
        Me.LblFromWan.Text = "Local <- WAN"
        Me.LblFromWan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblToWan
        '
        Me.LblToWan.AutoSize = True
        Me.LblToWan.BackColor = System.Drawing.Color.Lime
        Me.LblToWan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblToWan.Location = New System.Drawing.Point(4, 90)
        Me.LblToWan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblToWan.Name = "LblToWan"
        Me.LblToWan.Size = New System.Drawing.Size(104, 90)
        Me.LblToWan.TabIndex = 1
        Me.LblToWan.Text = "Local -> WAN"
        Me.LblToWan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NI
        '
        Me.NI.BalloonTipText = "Historique de la conso réseau"
        Me.NI.BalloonTipTitle = "Historique réseau"
        Me.NI.ContextMenuStrip = Me.MnuTray
        Me.NI.Icon = CType(resources.GetObject("NI.Icon"), System.Drawing.Icon)
        Me.NI.Text = "Analyseur réseau"
        Me.NI.Visible = True
        '
        'MnuTray
        '
        Me.MnuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigurerToolStripMenuItem, Me.DéplacerToolStripMenuItem, Me.ToolStripMenuItem1, Me.FermerToolStripMenuItem})
        Me.MnuTray.Name = "MnuTray"
        Me.MnuTray.Size = New System.Drawing.Size(126, 76)
        '
        'ConfigurerToolStripMenuItem
        '
        Me.ConfigurerToolStripMenuItem.Name = "ConfigurerToolStripMenuItem"
        Me.ConfigurerToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ConfigurerToolStripMenuItem.Text = "&Configurer"
        '
        'DéplacerToolStripMenuItem
        '
        Me.DéplacerToolStripMenuItem.Name = "DéplacerToolStripMenuItem"
        Me.DéplacerToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.DéplacerToolStripMenuItem.Text = "&Déplacer"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(122, 6)
        '
        'FermerToolStripMenuItem
        '
        Me.FermerToolStripMenuItem.Name = "FermerToolStripMenuItem"
        Me.FermerToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.FermerToolStripMenuItem.Text = "&Fermer"
        '
        'Graph
        '
        Me.Graph.Activate = False
        Me.Graph.BackColor = System.Drawing.Color.Black
        Me.Graph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Graph.ForeColor = System.Drawing.Color.Olive
        Me.Graph.Location = New System.Drawing.Point(119, 0)
        Me.Graph.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Graph.Name = "Graph"
        Me.Graph.Size = New System.Drawing.Size(781, 180)
        Me.Graph.Step = 4
        Me.Graph.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LblFromWan, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LblToWan, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(900, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(112, 180)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'FrmPrinc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1012, 180)
        Me.Controls.Add(Me.Graph)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(TableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPrinc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FrmPrinc"
        Me.TopMost = True
        TableLayoutPanel.ResumeLayout(False)
        TableLayoutPanel.PerformLayout()
        Me.MnuTray.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Graph As HistoriqueReseau.CtlGraph
    Friend WithEvents LblLan As System.Windows.Forms.Label
    Friend WithEvents LblToWan As System.Windows.Forms.Label
    Friend WithEvents LblReject As System.Windows.Forms.Label
    Friend WithEvents NI As System.Windows.Forms.NotifyIcon
    Friend WithEvents MnuTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConfigurerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DéplacerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FermerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblFromWan As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
