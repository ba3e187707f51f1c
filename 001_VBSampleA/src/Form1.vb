''' <summary>
''' Runs one axis (AXIS_X of IC_A) on a unit opened over USB. On load, it initializes the library
''' and opens unit 0 through MC_Open. A timer then polls status register 0 and the logical position
''' LP into two labels. The drive buttons check the pulse count typed in the text box, write it,
''' then send a + or − drive command; stop sends a sudden stop. Both shutdown paths close the unit
''' and finalize the library, guarded by flags that are cleared after use.
''' </summary>
Friend Class Form1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Set only after MC_Open succeeds; it guards stopping the timer and calling Nmc_Close when
    ''' shutting down.
    ''' </summary>
    Private gUtOpenFlg As Boolean
    ''' <summary>
    ''' Set when Nmc_Initialize returns False, which this code treats as success.
    ''' </summary>
    Private gInitFlg As Boolean

	Private Sub CMD_DRV_PLS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_DRV_PLS.Click
        Dim PulseVol As Double

        ' Val reads only a leading number, so "250mm" gives 250 and empty or non-numeric text
        ' gives 0, which passes the range check.
        PulseVol = Val(TEXT_X_PULSE.Text)

        ' Accepts 0 through 429296795 inclusive; anything outside shows a message and sends
        ' nothing to the unit.
        If (PulseVol < 0#) Or (PulseVol > 429296795#) Then
            MsgBox("出力パルス数が範囲外です。", MsgBoxStyle.Information, "MR540/580 サンプル")
            Exit Sub
        End If

        ' The pulse count is written before the drive command.
        Call Nmc_Pulse_VB(gUnitNo, IC_A, AXIS_X, PulseVol)

        Call Nmc_Command(gUnitNo, IC_A, AXIS_X, CMD_F_DRV_P)
    End Sub

    Private Sub CMD_DRV_MNS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_DRV_MNS.Click
        Dim PulseVol As Double

        PulseVol = Val(TEXT_X_PULSE.Text)

        If (PulseVol < 0#) Or (PulseVol > 429296795#) Then
            MsgBox("出力パルス数が範囲外です。", MsgBoxStyle.Information, "MR540/580 サンプル")
            Exit Sub
        End If

        Call Nmc_Pulse_VB(gUnitNo, IC_A, AXIS_X, PulseVol)

        ' This handler differs from the + handler only in the command.
        Call Nmc_Command(gUnitNo, IC_A, AXIS_X, CMD_F_DRV_M)
    End Sub

    Private Sub CMD_STOP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_STOP.Click

        Call Nmc_Command(gUnitNo, IC_A, AXIS_X, CMD_STOP_SUDDEN)
    End Sub

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' gIcCnt must be set before MC_Open, which resets and initializes only ICs 0 to gIcCnt −
        ' 1, here IC A alone.
        gIcCnt = 1
        gUnitNo = 0
        gUtOpenFlg = False
        gInitFlg = False

        If Nmc_Initialize(NCI_IFTYPE_USB) Then
            MsgBox("DLL初期化に失敗しました。アプリケーションを終了します。", MsgBoxStyle.Information, "MR540/580 サンプル")
            End
        Else
            gInitFlg = True
        End If

        If MC_Open(gUnitNo, IF_USB) Then

            gUtOpenFlg = True
            Me.Text = Me.Text & "　　[ ボード " & gUnitNo & " ]"
            ' The timer starts only after a successful open, so Tick never reads an unopened unit.
            Timer1.Enabled = True
        Else
            ' End skips FormClosed, so the initialized library is released here first.
            Call Nmc_Finalize()
            End
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Static keeps the last LP across ticks so the label is rewritten only on change; it
        ' starts at 0, so an initial reading of 0 leaves the label untouched.
        Static LastLpX As Integer
        Dim TempS As Integer

        ' ステータスレジスタ０Ｃｈ読み取り
        TempS = Nmc_ReadReg0(gUnitNo, IC_A)
        ' Keeps only bit 4, for example 19 And 16 = 16, while 15 And 16 = 0.
        TempS = TempS And 16

        ' The label shows an error while bit 4 (the X axis error) is set.
        If TempS <> 0 Then
            LABEL_X_STATUS.Text = "エラー発生"
        Else
            LABEL_X_STATUS.Text = "エラー無し"
        End If

        ' 論理位置ＬＰ読み取り
        TempS = Nmc_ReadLp(gUnitNo, IC_A, AXIS_X)

        If LastLpX <> TempS Then
            LABEL_X_LP.Text = TempS
        End If

        LastLpX = TempS

    End Sub

    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing each flag after its release makes a later pass through either shutdown path
        ' skip work already done.
        If gUtOpenFlg = True Then
            Timer1.Enabled = False
            Nmc_Close(gUnitNo)
            gUtOpenFlg = False
        End If

        If gInitFlg = True Then
            Call Nmc_Finalize()
            gInitFlg = False
        End If
    End Sub

    ''' <summary>
    ''' End skips FormClosed, so the unit and library are released here first.
    ''' </summary>
    Private Sub CMD_END_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_END.Click
        If gUtOpenFlg = True Then
            Timer1.Enabled = False
            Nmc_Close(gUnitNo)
            gUtOpenFlg = False
        End If

        If gInitFlg = True Then
            Call Nmc_Finalize()
            gInitFlg = False
        End If
        End
    End Sub

End Class
