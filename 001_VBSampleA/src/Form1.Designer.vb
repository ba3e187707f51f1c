<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMD_DRV_PLS = New System.Windows.Forms.Button
        Me.CMD_DRV_MNS = New System.Windows.Forms.Button
        Me.CMD_STOP = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TEXT_X_PULSE = New System.Windows.Forms.TextBox
        Me.CMD_END = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LABEL_X_LP = New System.Windows.Forms.Label
        Me.LABEL_X_STATUS = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CMD_DRV_PLS
        '
        Me.CMD_DRV_PLS.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_DRV_PLS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_DRV_PLS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_DRV_PLS.Location = New System.Drawing.Point(21, 148)
        Me.CMD_DRV_PLS.Name = "CMD_DRV_PLS"
        Me.CMD_DRV_PLS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_DRV_PLS.Size = New System.Drawing.Size(45, 33)
        Me.CMD_DRV_PLS.TabIndex = 8
        Me.CMD_DRV_PLS.Text = "+"
        Me.CMD_DRV_PLS.UseVisualStyleBackColor = False
        '
        'CMD_DRV_MNS
        '
        Me.CMD_DRV_MNS.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_DRV_MNS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_DRV_MNS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_DRV_MNS.Location = New System.Drawing.Point(75, 148)
        Me.CMD_DRV_MNS.Name = "CMD_DRV_MNS"
        Me.CMD_DRV_MNS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_DRV_MNS.Size = New System.Drawing.Size(45, 33)
        Me.CMD_DRV_MNS.TabIndex = 5
        Me.CMD_DRV_MNS.Text = "-"
        Me.CMD_DRV_MNS.UseVisualStyleBackColor = False
        '
        'CMD_STOP
        '
        Me.CMD_STOP.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_STOP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_STOP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_STOP.Location = New System.Drawing.Point(129, 148)
        Me.CMD_STOP.Name = "CMD_STOP"
        Me.CMD_STOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_STOP.Size = New System.Drawing.Size(45, 33)
        Me.CMD_STOP.TabIndex = 4
        Me.CMD_STOP.Text = "停止"
        Me.CMD_STOP.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'TEXT_X_PULSE
        '
        Me.TEXT_X_PULSE.AcceptsReturn = True
        Me.TEXT_X_PULSE.BackColor = System.Drawing.SystemColors.Window
        Me.TEXT_X_PULSE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TEXT_X_PULSE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TEXT_X_PULSE.Location = New System.Drawing.Point(207, 99)
        Me.TEXT_X_PULSE.MaxLength = 0
        Me.TEXT_X_PULSE.Name = "TEXT_X_PULSE"
        Me.TEXT_X_PULSE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TEXT_X_PULSE.Size = New System.Drawing.Size(145, 25)
        Me.TEXT_X_PULSE.TabIndex = 3
        Me.TEXT_X_PULSE.Text = "10000"
        Me.TEXT_X_PULSE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CMD_END
        '
        Me.CMD_END.BackColor = System.Drawing.SystemColors.Control
        Me.CMD_END.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMD_END.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMD_END.Location = New System.Drawing.Point(307, 148)
        Me.CMD_END.Name = "CMD_END"
        Me.CMD_END.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMD_END.Size = New System.Drawing.Size(45, 33)
        Me.CMD_END.TabIndex = 0
        Me.CMD_END.Text = "終了"
        Me.CMD_END.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(21, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(181, 25)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "出力パルス数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(181, 25)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Ｘ軸　ステータス(RR０、Ｄ４)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(21, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(181, 25)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Ｘ軸　論理位置カウンタ"
        '
        'LABEL_X_LP
        '
        Me.LABEL_X_LP.BackColor = System.Drawing.Color.White
        Me.LABEL_X_LP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_X_LP.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_X_LP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_X_LP.Location = New System.Drawing.Point(207, 57)
        Me.LABEL_X_LP.Name = "LABEL_X_LP"
        Me.LABEL_X_LP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_X_LP.Size = New System.Drawing.Size(145, 25)
        Me.LABEL_X_LP.TabIndex = 2
        Me.LABEL_X_LP.Text = "0"
        Me.LABEL_X_LP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LABEL_X_STATUS
        '
        Me.LABEL_X_STATUS.BackColor = System.Drawing.Color.White
        Me.LABEL_X_STATUS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LABEL_X_STATUS.Cursor = System.Windows.Forms.Cursors.Default
        Me.LABEL_X_STATUS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LABEL_X_STATUS.Location = New System.Drawing.Point(207, 16)
        Me.LABEL_X_STATUS.Name = "LABEL_X_STATUS"
        Me.LABEL_X_STATUS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LABEL_X_STATUS.Size = New System.Drawing.Size(145, 25)
        Me.LABEL_X_STATUS.TabIndex = 1
        Me.LABEL_X_STATUS.Text = "エラー無し"
        Me.LABEL_X_STATUS.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(409, 189)
        Me.Controls.Add(Me.CMD_DRV_PLS)
        Me.Controls.Add(Me.CMD_DRV_MNS)
        Me.Controls.Add(Me.CMD_STOP)
        Me.Controls.Add(Me.TEXT_X_PULSE)
        Me.Controls.Add(Me.CMD_END)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LABEL_X_LP)
        Me.Controls.Add(Me.LABEL_X_STATUS)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Location = New System.Drawing.Point(750, 445)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MR540/580　サンプルA　定量ドライブ"
        Me.ResumeLayout(False)

    End Sub

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CMD_DRV_PLS As System.Windows.Forms.Button
    Public WithEvents CMD_DRV_MNS As System.Windows.Forms.Button
    Public WithEvents CMD_STOP As System.Windows.Forms.Button
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents TEXT_X_PULSE As System.Windows.Forms.TextBox
    Public WithEvents CMD_END As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents LABEL_X_LP As System.Windows.Forms.Label
    Public WithEvents LABEL_X_STATUS As System.Windows.Forms.Label

End Class
