<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfig
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim GroupBox As System.Windows.Forms.GroupBox
        Dim GroupBox1 As System.Windows.Forms.GroupBox
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmbInterface = New System.Windows.Forms.ComboBox()
        Me.CmbAncrage = New System.Windows.Forms.ComboBox()
        Me.UDSizeY = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UDSizeX = New System.Windows.Forms.NumericUpDown()
        Me.Label = New System.Windows.Forms.Label()
        Me.CmdWindowReplace = New System.Windows.Forms.Button()
        Me.ChkTopMost = New System.Windows.Forms.CheckBox()
        Me.ChkMouseSensitive = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UDTransparency = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChkUseSize = New System.Windows.Forms.CheckBox()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        GroupBox = New System.Windows.Forms.GroupBox()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        TableLayoutPanel1.SuspendLayout()
        GroupBox.SuspendLayout()
        GroupBox1.SuspendLayout()
        CType(Me.UDSizeY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDSizeX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel.SuspendLayout()
        CType(Me.UDTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Controls.Add(Me.CmdOK, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.CmdCancel, 1, 0)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 138)
        TableLayoutPanel1.Name = "TableLayoutPanel"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(449, 35)
        TableLayoutPanel1.TabIndex = 1
        '
        'CmdOK
        '
        Me.CmdOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdOK.Location = New System.Drawing.Point(3, 3)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(218, 29)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "&Valider"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdCancel.Location = New System.Drawing.Point(227, 3)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(219, 29)
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "&Annuler"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox
        '
        GroupBox.Controls.Add(Me.CmbInterface)
        GroupBox.Dock = System.Windows.Forms.DockStyle.Top
        GroupBox.Location = New System.Drawing.Point(0, 0)
        GroupBox.Name = "GroupBox"
        GroupBox.Size = New System.Drawing.Size(449, 42)
        GroupBox.TabIndex = 2
        GroupBox.TabStop = False
        GroupBox.Text = "Interface"
        '
        'CmbInterface
        '
        Me.CmbInterface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbInterface.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbInterface.FormattingEnabled = True
        Me.CmbInterface.Location = New System.Drawing.Point(3, 16)
        Me.CmbInterface.Name = "CmbInterface"
        Me.CmbInterface.Size = New System.Drawing.Size(443, 21)
        Me.CmbInterface.TabIndex = 0
        '
        'GroupBox1
        '
        GroupBox1.Controls.Add(Me.CmbAncrage)
        GroupBox1.Controls.Add(Me.UDSizeY)
        GroupBox1.Controls.Add(Me.Label1)
        GroupBox1.Controls.Add(Me.UDSizeX)
        GroupBox1.Controls.Add(Me.Label)
        GroupBox1.Controls.Add(Me.CmdWindowReplace)
        GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        GroupBox1.Location = New System.Drawing.Point(0, 42)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(449, 39)
        GroupBox1.TabIndex = 3
        GroupBox1.TabStop = False
        GroupBox1.Text = "Position et taille de la fenêtre"
        '
        'CmbAncrage
        '
        Me.CmbAncrage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbAncrage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAncrage.FormattingEnabled = True
        Me.CmbAncrage.Location = New System.Drawing.Point(245, 16)
        Me.CmbAncrage.Name = "CmbAncrage"
        Me.CmbAncrage.Size = New System.Drawing.Size(84, 21)
        Me.CmbAncrage.TabIndex = 5
        '
        'UDSizeY
        '
        Me.UDSizeY.Dock = System.Windows.Forms.DockStyle.Left
        Me.UDSizeY.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UDSizeY.Location = New System.Drawing.Point(194, 16)
        Me.UDSizeY.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UDSizeY.Name = "UDSizeY"
        Me.UDSizeY.Size = New System.Drawing.Size(51, 20)
        Me.UDSizeY.TabIndex = 4
        Me.UDSizeY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UDSizeY.ThousandsSeparator = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(137, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = ", Hauteur : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UDSizeX
        '
        Me.UDSizeX.Dock = System.Windows.Forms.DockStyle.Left
        Me.UDSizeX.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UDSizeX.Location = New System.Drawing.Point(86, 16)
        Me.UDSizeX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UDSizeX.Name = "UDSizeX"
        Me.UDSizeX.Size = New System.Drawing.Size(51, 20)
        Me.UDSizeX.TabIndex = 2
        Me.UDSizeX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UDSizeX.ThousandsSeparator = True
        Me.UDSizeX.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label
        '
        Me.Label.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label.Location = New System.Drawing.Point(3, 16)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(83, 20)
        Me.Label.TabIndex = 1
        Me.Label.Text = "Taille : Largeur :"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdWindowReplace
        '
        Me.CmdWindowReplace.Dock = System.Windows.Forms.DockStyle.Right
        Me.CmdWindowReplace.Location = New System.Drawing.Point(329, 16)
        Me.CmdWindowReplace.Name = "CmdWindowReplace"
        Me.CmdWindowReplace.Size = New System.Drawing.Size(117, 20)
        Me.CmdWindowReplace.TabIndex = 0
        Me.CmdWindowReplace.Text = "&Repositionner"
        Me.CmdWindowReplace.UseVisualStyleBackColor = True
        '
        'ChkTopMost
        '
        Me.ChkTopMost.AutoSize = True
        Me.ChkTopMost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkTopMost.Location = New System.Drawing.Point(3, 3)
        Me.ChkTopMost.Name = "ChkTopMost"
        Me.ChkTopMost.Size = New System.Drawing.Size(218, 22)
        Me.ChkTopMost.TabIndex = 2
        Me.ChkTopMost.Text = "Fenêtre au premier plan"
        Me.ChkTopMost.UseVisualStyleBackColor = True
        '
        'ChkMouseSensitive
        '
        Me.ChkMouseSensitive.AutoSize = True
        Me.ChkMouseSensitive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkMouseSensitive.Location = New System.Drawing.Point(227, 3)
        Me.ChkMouseSensitive.Name = "ChkMouseSensitive"
        Me.ChkMouseSensitive.Size = New System.Drawing.Size(219, 22)
        Me.ChkMouseSensitive.TabIndex = 3
        Me.ChkMouseSensitive.Text = "Fenêtre réactive à la souris"
        Me.ChkMouseSensitive.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ChkMouseSensitive, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkTopMost, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkUseSize, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 82)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(449, 56)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'Panel
        '
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.UDTransparency)
        Me.Panel.Controls.Add(Me.Label2)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel.Location = New System.Drawing.Point(3, 31)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(218, 22)
        Me.Panel.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Location = New System.Drawing.Point(144, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "%"
        '
        'UDTransparency
        '
        Me.UDTransparency.Dock = System.Windows.Forms.DockStyle.Left
        Me.UDTransparency.Location = New System.Drawing.Point(79, 0)
        Me.UDTransparency.Name = "UDTransparency"
        Me.UDTransparency.Size = New System.Drawing.Size(65, 20)
        Me.UDTransparency.TabIndex = 1
        Me.UDTransparency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UDTransparency.ThousandsSeparator = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Transparence :"
        '
        'ChkUseSize
        '
        Me.ChkUseSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkUseSize.Location = New System.Drawing.Point(227, 31)
        Me.ChkUseSize.Name = "ChkUseSize"
        Me.ChkUseSize.Size = New System.Drawing.Size(219, 22)
        Me.ChkUseSize.TabIndex = 5
        Me.ChkUseSize.Text = "Aficher la taille des paquets"
        Me.ChkUseSize.UseVisualStyleBackColor = True
        '
        'FrmConfig
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(449, 173)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(GroupBox1)
        Me.Controls.Add(GroupBox)
        Me.Controls.Add(TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration de l'application"
        Me.TopMost = True
        TableLayoutPanel1.ResumeLayout(False)
        GroupBox.ResumeLayout(False)
        GroupBox1.ResumeLayout(False)
        CType(Me.UDSizeY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDSizeX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        CType(Me.UDTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmbInterface As System.Windows.Forms.ComboBox
    Friend WithEvents UDSizeY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UDSizeX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents CmdWindowReplace As System.Windows.Forms.Button
    Friend WithEvents CmbAncrage As System.Windows.Forms.ComboBox
    Friend WithEvents ChkTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMouseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UDTransparency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents ChkUseSize As System.Windows.Forms.CheckBox
End Class
