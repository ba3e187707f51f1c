Module Module1

    Public Const IC_A As Integer = 0
    Public Const IC_B As Integer = 1
    Public Const IF_USB As Integer = 0
    Public Const IF_LAN As Integer = 1
    Public gIcCnt As Integer
    Public gUnitNo As Integer

    ''' <summary>
    ''' Opens the unit, then resets each of gIcCnt ICs and writes defaults. gIcCnt must be set
    ''' first, and 0 skips all setup.
    ''' </summary>
    Public Function MC_Open(ByVal No As Integer, ByVal IntrptFlg As Integer) As Boolean
        Dim i As Integer

        Dim Temp As Integer

        Temp = Nmc_Open(No, IntrptFlg)

        ' Zero from Nmc_Open means the open failed.
        If Temp = 0 Then
            MsgBox("ユニットをオープンできませんでした。", MsgBoxStyle.Information, "MR540/580 サンプル")
            Return False
        End If

        ' Each reset comes before the writes, so the settings apply to a freshly reset IC.
        For i = 0 To gIcCnt - 1
            ' =====　ソフトリセット　=====
            Call Nmc_Reset(No, i)

            ' ======================
            '　レジスタ初期化
            ' ======================
            ' レジスタ１　設定〈すべての軸〉
            Call Nmc_WriteReg1(No, i, AXIS_ALL, 0)

            ' レジスタ２　設定〈すべての軸〉
            Call Nmc_WriteReg2(No, i, AXIS_ALL, 0)

            ' レジスタ３　設定〈すべての軸〉
            Call Nmc_WriteReg3(No, i, AXIS_ALL, 0)

            ' レジスタ４　設定〈軸ごと〉
            Call Nmc_WriteReg4(No, i, 0)

            ' レジスタ５　設定〈軸ごと〉
            Call Nmc_WriteReg5(No, i, 0)

            ' =====加減速オフセット値設定=====
            Call Nmc_AccOfst(No, i, AXIS_ALL, 0)

            ' =====速度レンジ設定=====
            Call Nmc_Range(No, i, AXIS_ALL, 800000)

            ' =====　加速度ジャーク　設定　=====
            Call Nmc_Jerk(No, i, AXIS_ALL, 1010)

            ' =====　加速度レート　設定　=====
            Call Nmc_Acc(No, i, AXIS_ALL, 100)

            ' =====　減速度レート　設定　=====
            Call Nmc_Dec(No, i, AXIS_ALL, 100)

            ' =====　初速度設定　=====
            Call Nmc_StartSpd(No, i, AXIS_ALL, 100)

            ' =====　速度設定　=====
            Call Nmc_Speed(No, i, AXIS_ALL, 1000)

            ' =====　出力パルス数設定　=====
            Call Nmc_Pulse_VB(No, i, AXIS_ALL, 10000)

            ' =====　同期カウンタ＋　設定　=====
            Call Nmc_CompP(No, i, AXIS_ALL, 0)

            ' =====　同期カウンタ−　設定　=====
            Call Nmc_CompM(No, i, AXIS_ALL, 0)

            ' =====　チップ内論理位置カウンタＬＰ　設定　=====
            Call Nmc_Lp(No, i, AXIS_ALL, 0)

            ' =====　エンコーダー位置カウンタＥＰ　設定　=====
            Call Nmc_Ep(No, i, AXIS_ALL, 0)

        Next

        ' Returns True regardless of the results of the setup calls in the loop.
        Return True

    End Function


End Module
