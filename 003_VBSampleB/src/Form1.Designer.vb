<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents LABEL_RR0 As System.Windows.Forms.Label
    Public WithEvents LABEL_SEGNO As System.Windows.Forms.Label
    Public WithEvents LABEL_IPSTATUS As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_U_LP As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_Z_LP As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_Y_LP As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_X_LP As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_U_SPD As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_Z_SPD As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_Y_SPD As System.Windows.Forms.Label
    Public WithEvents LABEL_IP_X_SPD As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents CMD_IPSTOP As System.Windows.Forms.Button
    Public WithEvents CMD_IPEXE As System.Windows.Forms.Button
    Public WithEvents TEXT_IPEXENO As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CMD_DEL As System.Windows.Forms.Button
    Public WithEvents TEXT_DELNO As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents CMD_SEND As System.Windows.Forms.Button
    Public WithEvents TEXT_SENDSEGNO As System.Windows.Forms.TextBox
    Public WithEvents TEXT_SENDNO As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    'メモ: 次のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.LABEL_RR0 = New System.Windows.Forms.Label
        Me.LABEL_SEGNO = New System.Windows.Forms.Label
        Me.LABEL_IPSTATUS = New System.Windows.Forms.Label
        Me.LABEL_IP_U_LP = New System.Windows.Forms.Label
        Me.LABEL_IP_Z_LP = New System.Windows.Forms.Label
        Me.LABEL_IP_Y_LP = New System.Windows.Forms.Label
        Me.LABEL_IP_X_LP = New System.Windows.Forms.Label
        Me.LABEL_IP_U_SPD = New System.Windows.Forms.Label
        Me.LABEL_IP_Z_SPD = New System.Windows.Forms.Label
        Me.LABEL_IP_Y_SPD = New System.Windows.Forms.Label
        Me.LABEL_IP_X_SPD = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.CMD_IPSTOP = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.CMD_IPEXE = New System.Windows.Forms.Button
        Me.TEXT_IPEXENO = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.CMD_DEL = New System.Windows.Forms.Button
        Me.TEXT_DELNO = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.CMD_SEND = New System.Windows.Forms.Button
        Me.TEXT_SENDSEGNO = New System.Windows.Forms.TextBox
        Me.TEXT_SENDNO = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.Label5)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(507, 96)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(247, 81)
        Me.Frame6.TabIndex = 40
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "<注意事項>"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(218, 49)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "転送するファイル2CIP_2ST+CCW.iniはexeファイルと同じフォルダに保存して下さい"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.Label17)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(507, 192)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(244, 81)
        Me.Frame5.TabIndex = 38
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "<処理内容>"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(11, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(230, 47)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "MCX314Aｓ取扱説明書P29図2.37の連続補間のデータを転送、実行します"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Label16)
        Me.Frame4.Controls.Add(Me.Label15)
        Me.Frame4.Controls.Add(Me.Label14)
        Me.Frame4.Controls.Add(Me.Label6)
        Me.Frame4.Controls.Add(Me.LABEL_RR0)
        Me.Frame4.Controls.Add(Me.LABEL_SEGNO)
        Me.Frame4.Controls.Add(Me.LABEL_IPSTATUS)
        Me.Frame4.Controls.Add(Me.LABEL_IP_U_LP)
        Me.Frame4.Controls.Add(Me.LABEL_IP_Z_LP)
        Me.Frame4.Controls.Add(Me.LABEL_IP_Y_LP)
        Me.Frame4.Controls.Add(Me.LABEL_IP_X_LP)
        Me.Frame4.Controls.Add(Me.LABEL_IP_U_SPD)
        Me.Frame4.Controls.Add(Me.LABEL_IP_Z_SPD)
        Me.Frame4.Controls.Add(Me.LABEL_IP_Y_SPD)
        Me.Frame4.Controls.Add(Me.LABEL_IP_X_SPD)
        Me.Frame4.Controls.Add(Me.Label13)
        Me.Frame4.Controls.Add(Me.Label11)
        Me.Frame4.Controls.Add(Me.Label9)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Controls.Add(Me.Label7)
        Me.Frame4.Controls.Add(Me.Label12)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(16, 120)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(485, 153)
        Me.Frame4.TabIndex = 16
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "補間実行状態"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(391, 15)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(81, 18)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "Ｕ軸"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(306, 15)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(81, 18)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Ｚ軸"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(220, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(81, 18)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Ｙ軸"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(135, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(81, 18)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Ｘ軸"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LABEL_RR0
        '
        Me.LABEL_RR0.BackColor = System.Drawing.Color.White
        Me.LABEL_RR0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_RR0.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_RR0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_RR0.Location = New System.Drawing.Point(135, 127)
        Me.LABEL_RR0.Name = "LABEL_RR0"
        Me.LABEL_RR0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_RR0.Size = New System.Drawing.Size(265, 18)
        Me.LABEL_RR0.TabIndex = 33
        '
        'LABEL_SEGNO
        '
        Me.LABEL_SEGNO.BackColor = System.Drawing.Color.White
        Me.LABEL_SEGNO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_SEGNO.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_SEGNO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_SEGNO.Location = New System.Drawing.Point(135, 105)
        Me.LABEL_SEGNO.Name = "LABEL_SEGNO"
        Me.LABEL_SEGNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_SEGNO.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_SEGNO.TabIndex = 32
        Me.LABEL_SEGNO.Text = "0"
        Me.LABEL_SEGNO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IPSTATUS
        '
        Me.LABEL_IPSTATUS.BackColor = System.Drawing.Color.White
        Me.LABEL_IPSTATUS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IPSTATUS.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IPSTATUS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IPSTATUS.Location = New System.Drawing.Point(135, 83)
        Me.LABEL_IPSTATUS.Name = "LABEL_IPSTATUS"
        Me.LABEL_IPSTATUS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IPSTATUS.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IPSTATUS.TabIndex = 31
        Me.LABEL_IPSTATUS.Text = "0"
        Me.LABEL_IPSTATUS.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_U_LP
        '
        Me.LABEL_IP_U_LP.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_U_LP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_U_LP.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_U_LP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_U_LP.Location = New System.Drawing.Point(391, 61)
        Me.LABEL_IP_U_LP.Name = "LABEL_IP_U_LP"
        Me.LABEL_IP_U_LP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_U_LP.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_U_LP.TabIndex = 30
        Me.LABEL_IP_U_LP.Text = "0"
        Me.LABEL_IP_U_LP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_Z_LP
        '
        Me.LABEL_IP_Z_LP.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_Z_LP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_Z_LP.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_Z_LP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_Z_LP.Location = New System.Drawing.Point(306, 61)
        Me.LABEL_IP_Z_LP.Name = "LABEL_IP_Z_LP"
        Me.LABEL_IP_Z_LP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_Z_LP.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_Z_LP.TabIndex = 29
        Me.LABEL_IP_Z_LP.Text = "0"
        Me.LABEL_IP_Z_LP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_Y_LP
        '
        Me.LABEL_IP_Y_LP.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_Y_LP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_Y_LP.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_Y_LP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_Y_LP.Location = New System.Drawing.Point(220, 61)
        Me.LABEL_IP_Y_LP.Name = "LABEL_IP_Y_LP"
        Me.LABEL_IP_Y_LP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_Y_LP.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_Y_LP.TabIndex = 28
        Me.LABEL_IP_Y_LP.Text = "0"
        Me.LABEL_IP_Y_LP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_X_LP
        '
        Me.LABEL_IP_X_LP.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_X_LP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_X_LP.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_X_LP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_X_LP.Location = New System.Drawing.Point(135, 61)
        Me.LABEL_IP_X_LP.Name = "LABEL_IP_X_LP"
        Me.LABEL_IP_X_LP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_X_LP.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_X_LP.TabIndex = 27
        Me.LABEL_IP_X_LP.Text = "0"
        Me.LABEL_IP_X_LP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_U_SPD
        '
        Me.LABEL_IP_U_SPD.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_U_SPD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_U_SPD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_U_SPD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_U_SPD.Location = New System.Drawing.Point(391, 39)
        Me.LABEL_IP_U_SPD.Name = "LABEL_IP_U_SPD"
        Me.LABEL_IP_U_SPD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_U_SPD.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_U_SPD.TabIndex = 26
        Me.LABEL_IP_U_SPD.Text = "0"
        Me.LABEL_IP_U_SPD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_Z_SPD
        '
        Me.LABEL_IP_Z_SPD.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_Z_SPD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_Z_SPD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_Z_SPD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_Z_SPD.Location = New System.Drawing.Point(306, 39)
        Me.LABEL_IP_Z_SPD.Name = "LABEL_IP_Z_SPD"
        Me.LABEL_IP_Z_SPD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_Z_SPD.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_Z_SPD.TabIndex = 25
        Me.LABEL_IP_Z_SPD.Text = "0"
        Me.LABEL_IP_Z_SPD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_Y_SPD
        '
        Me.LABEL_IP_Y_SPD.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_Y_SPD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_Y_SPD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_Y_SPD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_Y_SPD.Location = New System.Drawing.Point(220, 39)
        Me.LABEL_IP_Y_SPD.Name = "LABEL_IP_Y_SPD"
        Me.LABEL_IP_Y_SPD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_Y_SPD.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_Y_SPD.TabIndex = 24
        Me.LABEL_IP_Y_SPD.Text = "0"
        Me.LABEL_IP_Y_SPD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_IP_X_SPD
        '
        Me.LABEL_IP_X_SPD.BackColor = System.Drawing.Color.White
        Me.LABEL_IP_X_SPD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_IP_X_SPD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_IP_X_SPD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_IP_X_SPD.Location = New System.Drawing.Point(135, 39)
        Me.LABEL_IP_X_SPD.Name = "LABEL_IP_X_SPD"
        Me.LABEL_IP_X_SPD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_IP_X_SPD.Size = New System.Drawing.Size(81, 18)
        Me.LABEL_IP_X_SPD.TabIndex = 23
        Me.LABEL_IP_X_SPD.Text = "0"
        Me.LABEL_IP_X_SPD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(8, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(130, 17)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "RR0"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(8, 106)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(130, 17)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "セグメント数"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(130, 17)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "補間実行状態"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(130, 17)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "論理位置カウンタ"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(130, 17)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "現在ドライブ速度"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(8, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(65, 17)
        Me.Label12.TabIndex = 17
        '
        'CMD_IPSTOP
        '
        Me.CMD_IPSTOP.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_IPSTOP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_IPSTOP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_IPSTOP.Location = New System.Drawing.Point(332, 80)
        Me.CMD_IPSTOP.Name = "CMD_IPSTOP"
        Me.CMD_IPSTOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_IPSTOP.Size = New System.Drawing.Size(117, 24)
        Me.CMD_IPSTOP.TabIndex = 14
        Me.CMD_IPSTOP.Text = "補間停止"
        Me.CMD_IPSTOP.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.CMD_IPEXE)
        Me.Frame3.Controls.Add(Me.TEXT_IPEXENO)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(16, 64)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(285, 53)
        Me.Frame3.TabIndex = 10
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "補間実行"
        '
        'CMD_IPEXE
        '
        Me.CMD_IPEXE.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_IPEXE.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_IPEXE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_IPEXE.Location = New System.Drawing.Point(158, 18)
        Me.CMD_IPEXE.Name = "CMD_IPEXE"
        Me.CMD_IPEXE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_IPEXE.Size = New System.Drawing.Size(117, 24)
        Me.CMD_IPEXE.TabIndex = 13
        Me.CMD_IPEXE.Text = "連続補間開始"
        Me.CMD_IPEXE.UseVisualStyleBackColor = False
        '
        'TEXT_IPEXENO
        '
        Me.TEXT_IPEXENO.AcceptsReturn = True
        Me.TEXT_IPEXENO.BackColor = System.Drawing.SystemColors.Window
        Me.TEXT_IPEXENO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TEXT_IPEXENO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TEXT_IPEXENO.Location = New System.Drawing.Point(87, 18)
        Me.TEXT_IPEXENO.MaxLength = 0
        Me.TEXT_IPEXENO.Name = "TEXT_IPEXENO"
        Me.TEXT_IPEXENO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TEXT_IPEXENO.Size = New System.Drawing.Size(65, 22)
        Me.TEXT_IPEXENO.TabIndex = 12
        Me.TEXT_IPEXENO.Text = "1"
        Me.TEXT_IPEXENO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(78, 24)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "データ番号"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CMD_DEL)
        Me.Frame2.Controls.Add(Me.TEXT_DELNO)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(465, 9)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(290, 53)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "データ削除"
        '
        'CMD_DEL
        '
        Me.CMD_DEL.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_DEL.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_DEL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_DEL.Location = New System.Drawing.Point(166, 22)
        Me.CMD_DEL.Name = "CMD_DEL"
        Me.CMD_DEL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_DEL.Size = New System.Drawing.Size(117, 24)
        Me.CMD_DEL.TabIndex = 9
        Me.CMD_DEL.Text = "データ削除"
        Me.CMD_DEL.UseVisualStyleBackColor = False
        '
        'TEXT_DELNO
        '
        Me.TEXT_DELNO.AcceptsReturn = True
        Me.TEXT_DELNO.BackColor = System.Drawing.SystemColors.Window
        Me.TEXT_DELNO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TEXT_DELNO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TEXT_DELNO.Location = New System.Drawing.Point(91, 22)
        Me.TEXT_DELNO.MaxLength = 0
        Me.TEXT_DELNO.Name = "TEXT_DELNO"
        Me.TEXT_DELNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TEXT_DELNO.Size = New System.Drawing.Size(65, 22)
        Me.TEXT_DELNO.TabIndex = 8
        Me.TEXT_DELNO.Text = "1"
        Me.TEXT_DELNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(84, 24)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "データ番号"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CMD_SEND)
        Me.Frame1.Controls.Add(Me.TEXT_SENDSEGNO)
        Me.Frame1.Controls.Add(Me.TEXT_SENDNO)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(444, 53)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "データ転送"
        '
        'CMD_SEND
        '
        Me.CMD_SEND.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_SEND.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_SEND.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_SEND.Location = New System.Drawing.Point(316, 21)
        Me.CMD_SEND.Name = "CMD_SEND"
        Me.CMD_SEND.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_SEND.Size = New System.Drawing.Size(117, 24)
        Me.CMD_SEND.TabIndex = 1
        Me.CMD_SEND.Text = "データ転送"
        Me.CMD_SEND.UseVisualStyleBackColor = False
        '
        'TEXT_SENDSEGNO
        '
        Me.TEXT_SENDSEGNO.AcceptsReturn = True
        Me.TEXT_SENDSEGNO.BackColor = System.Drawing.SystemColors.Window
        Me.TEXT_SENDSEGNO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TEXT_SENDSEGNO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TEXT_SENDSEGNO.Location = New System.Drawing.Point(245, 21)
        Me.TEXT_SENDSEGNO.MaxLength = 0
        Me.TEXT_SENDSEGNO.Name = "TEXT_SENDSEGNO"
        Me.TEXT_SENDSEGNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TEXT_SENDSEGNO.Size = New System.Drawing.Size(65, 22)
        Me.TEXT_SENDSEGNO.TabIndex = 5
        Me.TEXT_SENDSEGNO.Text = "8"
        Me.TEXT_SENDSEGNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TEXT_SENDNO
        '
        Me.TEXT_SENDNO.AcceptsReturn = True
        Me.TEXT_SENDNO.BackColor = System.Drawing.SystemColors.Window
        Me.TEXT_SENDNO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TEXT_SENDNO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TEXT_SENDNO.Location = New System.Drawing.Point(87, 21)
        Me.TEXT_SENDNO.MaxLength = 0
        Me.TEXT_SENDNO.Name = "TEXT_SENDNO"
        Me.TEXT_SENDNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TEXT_SENDNO.Size = New System.Drawing.Size(65, 22)
        Me.TEXT_SENDNO.TabIndex = 4
        Me.TEXT_SENDNO.Text = "1"
        Me.TEXT_SENDNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(158, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(94, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "セグメント数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "データ番号"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(48, 624)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(81, 25)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "RR0"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(766, 289)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.CMD_IPSTOP)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label10)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Location = New System.Drawing.Point(662, 408)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MR540/580 サンプルB　連続補間ドライブ"
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
