' Binds a Visual Basic program to the native MR540_DLL.dll through Declare statements, and
' supplies the constants and structures those calls take. Register numbers, axis bit masks and
' command codes are declared as Short and widen to the Integer parameters of the native functions.
' Results come back as Integer return values or through ByRef outputs. The EEPROM write, read and
' delete calls and Nmc_Exec_Ip share a DataNo parameter, so the same number selects the data set
' in each of them. The Imports supplies the Out attribute used on the EEPROM read buffers.
Imports System.Runtime.InteropServices

''' <summary>
''' Module members are implicitly Shared and visible across the project without qualification, so
''' callers write Nmc_Open(...) or AXIS_X directly rather than MR540_DLL.Nmc_Open.
''' </summary>
Module MR540_DLL

    '=======================================================================
    ' ***** 定数定義 *****
    '=======================================================================

    '=======================================================================

    ' ***** 軸レジスタ定数 *****

    '----------------------------------------------------
    ' 書き込みレジスタ
    '----------------------------------------------------
    ''' <summary>
    ''' Write register numbers 0..7 reuse the same values as the read registers. Whether a number
    ''' means WRn or RRn depends only on whether it is passed to a write call or a read call.
    ''' </summary>
    Public Const MCX_WR0 As Short = 0    ' 軸速度レンジレジスタ
    ''' <summary>
    ''' Each WR value equals its register index, so it can be passed as the RegNum argument of
    ''' Nmc_WriteReg or Nmc_WriteRegSetAxis; the Short widens to Integer at the call.
    ''' </summary>
    Public Const MCX_WR1 As Short = 1    ' 軸ジャークレジスタ
    Public Const MCX_WR2 As Short = 2    ' 軸加速度レジスタ
    Public Const MCX_WR3 As Short = 3    ' 軸減速度レジスタ
    Public Const MCX_WR4 As Short = 4    ' 軸起動速度レジスタ
    Public Const MCX_WR5 As Short = 5    ' 軸通過速度レジスタ
    Public Const MCX_WR6 As Short = 6    ' 主速度レジスタ
    Public Const MCX_WR7 As Short = 7    ' 軸中心速度レジスタ

    '----------------------------------------------------
    ' 読み込みレジスタ
    '----------------------------------------------------
    Public Const MCX_RR0 As Short = 0    ' LPレジスタ
    ''' <summary>
    ''' These constants go in the RegNum argument of Nmc_ReadReg or Nmc_ReadRegSetAxis; MCX_RR2 and
    ''' MCX_WR2 both evaluate to 2, so the constant's name only documents intent and does not reach
    ''' the DLL.
    ''' </summary>
    Public Const MCX_RR1 As Short = 1    ' EPレジスタ
    Public Const MCX_RR2 As Short = 2    ' 軸速度レジスタ
    Public Const MCX_RR3 As Short = 3    ' SDレジスタ
    Public Const MCX_RR4 As Short = 4    ' IPステータスレジスタ
    Public Const MCX_RR5 As Short = 5    ' 速度バッファレジスタ
    Public Const MCX_RR6 As Short = 6    ' NEXTステータスレジスタ
    Public Const MCX_RR7 As Short = 7    ' ドライブステータスレジスタ

    '=======================================================================

    ' ***** 軸選択定数 *****
    Public Const AXIS_ALL As Short = &HF ' 全軸選択
    ''' <summary>
    ''' Each single-axis constant is one bit, so axes combine with Or; for example, AXIS_X Or AXIS_Z
    ''' gives &amp;H5, and all four together give 1+2+4+8 = &amp;HF, which is AXIS_ALL.
    ''' </summary>
    Public Const AXIS_X As Short = &H1   ' X軸選択
    Public Const AXIS_Y As Short = &H2   ' Y軸選択
    Public Const AXIS_Z As Short = &H4   ' Z軸選択
    Public Const AXIS_U As Short = &H8   ' U軸選択
    ''' <summary>
    ''' With no bits set, AXIS_NONE And any single-axis constant is zero, so a mask test against it
    ''' never reports an axis.
    ''' </summary>
    Public Const AXIS_NONE As Short = &H0  ' 軸選択なし

    '=======================================================================

    ' ***** ステータス定数 *****

    '----------------------------------------------------
    ' 正常終了
    '----------------------------------------------------
    Public Const NCI_DONE As Short = 0   ' 正常終了

    '----------------------------------------------------
    ' エラー
    '----------------------------------------------------
    Public Const NCI_INV_ARG As Short = 1           ' 引数指定エラー
    ''' <summary>
    ''' Every error status here is positive and NCI_DONE is zero, so a single comparison of a result
    ''' with NCI_DONE separates success from all the listed errors.
    ''' </summary>
    Public Const NCI_NOT_OPEN As Short = 2          ' オープンされていない
    Public Const NCI_COM_ERR As Short = 3           ' 通信エラー
    Public Const NCI_PROC_REQ As Short = 4          ' 処理中のためリジェクト
    Public Const NCI_NO_IC As Short = 5             ' ICが存在しない
    Public Const NCI_EEPROM_NO_MEM As Short = 6     ' EEPROMのメモリオーバー
    Public Const NCI_EEPROM_WRT_ERR As Short = 7    ' EEPROMの書き込みエラー
    Public Const NCI_EEPROM_INV_DATA As Short = 8   ' EEPROMのデータエラー
    Public Const NCI_EEPROM_INV_TYPE As Short = 9   ' EEPROMのプログラムタイプエラー
    Public Const NCI_EEPROM_NO_DATA As Short = 10   ' EEPROMのデータなし
    Public Const NCI_PROC_IP As Short = 11          ' IP処理の実行中
    Public Const NCI_NOT_START As Short = 12        ' IPが指定BPでスターし無かった場合(MR-CS540のみ)
    Public Const NCI_NO_IP_STATUS As Short = 13     ' 指定軸でIPが実行されていない(MR-CS540のみ)
    Public Const NCI_ALREADY_OPEN As Short = 14     ' オープン済み(ライブラリ内部のみ有効)
    Public Const NCI_ALREADY_INIT As Short = 15     ' 初期化の多重実行
    Public Const NCI_NOT_INIT As Short = 16         ' 初期化が実行されていない
    Public Const NCI_TIMEOUT As Short = 17          ' タイムアウト
    Public Const NCI_OPEN_ERR As Short = 18         ' オープンエラー
    Public Const NCI_CLOSE_ERR As Short = 19        ' 閉じるエラー
    Public Const NCI_INIT_ERR As Short = 20         ' 初期化エラー

    Public Const NCI_EEPROM_NO_BUF As Short = 21    ' バッファが確保出来ない時のエラー
    Public Const NCI_PAR As Short = 22
    Public Const NCI_B_WRITE As Short = 23          ' Bootの書き込みエラー
    Public Const NCI_B_READ As Short = 24           ' Bootの読み込みエラー
    Public Const NCI_FIRM_TIMEOUT As Short = 25     ' 本体内部プログラムのタイムアウトエラー

    ''' <summary>
    ''' NCI_ERR_RES sits at 32, so values 26 through 31 have no name here; code that turns statuses
    ''' into messages needs a fallback for unnamed values.
    ''' </summary>
    Public Const NCI_ERR_RES As Short = 32          ' エラーにリセットされた

    ''' <summary>
    ''' NMC_READ_ERR is negative, so it cannot collide with the NCI status codes, which are all zero
    ''' or positive.
    ''' </summary>
    Public Const NMC_READ_ERR As Short = -1         ' データ取得失敗

    ''' <summary>
    ''' NMC_EXIST_IC and NMC_NO_IC have the same values as NCI_DONE and NCI_NO_IC (0 and 5), so
    ''' comparing a result against either pair gives the same outcome.
    ''' </summary>
    Public Const NMC_EXIST_IC As Short = 0          ' IC存在
    Public Const NMC_NO_IC As Short = 5             ' IC未存在

    ''' <summary>
    ''' The NCI_IFTYPE values are meant for the InterfaceType argument of Nmc_Initialize.
    ''' </summary>
    Public Const NCI_IFTYPE_USB As Short = 0        ' USBインターフェース

    Public Const NCI_IFTYPE_LAN As Short = 1        ' ｲｰｻｰﾈｯﾄｲﾝﾀｰﾌｪｰｽ

    '=======================================================================

    ' ***** 駆動コマンド定数 *****
    Public Const CMD_F_DRV_P As Short = &H20 ' 正方向連続駆動 
    ''' <summary>
    ''' Drive codes fill the range &amp;H20 to &amp;H27 and go in the cmd argument of Nmc_Command,
    ''' together with an axis mask; Nmc_WriteData and Nmc_ReadData also take a cmd.
    ''' </summary>
    Public Const CMD_F_DRV_M As Short = &H21 ' 逆方向連続駆動 
    Public Const CMD_C_DRV_P As Short = &H22 ' 連続駆動速度変化(+) 
    Public Const CMD_C_DRV_M As Short = &H23 ' 連続駆動速度変化(-) 
    Public Const CMD_START_HOLD As Short = &H24 ' 停止・保持 
    Public Const CMD_START_FREE As Short = &H25 ' 停止・解放
    ''' <summary>
    ''' CMD_START_FREE and CMD_STP_STS_CLR both hold &amp;H25, so either name sends the identical
    ''' code, and a Select Case on a code value cannot tell them apart.
    ''' </summary>
    Public Const CMD_STP_STS_CLR As Short = &H25 ' ストップステータスの停止解除 
    Public Const CMD_STOP_DEC As Short = &H26 ' 減速停止 
    Public Const CMD_STOP_SUDDEN As Short = &H27 ' 即停止 

    '=======================================================================

    ' ***** IPコマンド定数 *****
    Public Const CMD_IP_2ST As Short = &H30 ' 2軸直線補間駆動 
    ''' <summary>
    ''' IP codes run without gaps from &amp;H30 to &amp;H3D, fourteen values for the fourteen
    ''' constants in this group.
    ''' </summary>
    Public Const CMD_IP_3ST As Short = &H31 ' 3軸直線補間駆動 
    Public Const CMD_IP_CW As Short = &H32 ' 円弧補間CW駆動 
    Public Const CMD_IP_CCW As Short = &H33 ' 円弧補間CCW駆動 
    Public Const CMD_IP_2BP As Short = &H34 ' 2軸ブレークポイント付き直線補間駆動 
    Public Const CMD_IP_3BP As Short = &H35 ' 3軸ブレークポイント付き直線補間駆動 
    Public Const CMD_BP_ENABLED As Short = &H36 ' ブレークポイント機能有効 
    Public Const CMD_BP_DISABLED As Short = &H37 ' ブレークポイント機能無効 	
    Public Const CMD_BP_STACK As Short = &H38 ' ブレークポイントのストック 
    Public Const CMD_BP_CLR As Short = &H39 ' ブレークポイントのクリア 
    Public Const CMD_IP_1STEP As Short = &H3A ' ブレークポイントステップ実行 
    Public Const CMD_IP_DEC_VALID As Short = &H3B ' IP実行中の減速停止の有効 
    Public Const CMD_IP_DEC_INVALID As Short = &H3C ' IP実行中の減速停止の無効 
    Public Const CMD_IP_INTRPT_CLR As Short = &H3D ' IP中断機能のクリア 

    '=======================================================================

    ' ***** その他の定数 *****
    Public Const CMD_HOME_EXEC As Short = &H62 ' ユニット基準点サーチ 
    ''' <summary>
    ''' &amp;H62, &amp;H63 and &amp;H65 lie outside both the drive range &amp;H20 to &amp;H27 and
    ''' the IP range &amp;H30 to &amp;H3D.
    ''' </summary>
    Public Const CMD_DEVCTR_CLR As Short = &H63 ' 軸偏差カウンタクリア 
    ''' <summary>
    ''' CMD_NOP below is &amp;HF, the same number as AXIS_ALL; the two are only told apart by the
    ''' parameter they are passed in, cmd versus Axis.
    ''' </summary>
    Public Const CMD_SYNC_ACTIVE As Short = &H65 ' シンクロ駆動 

    '=======================================================================

    Public Const CMD_NOP As Short = &HF

    '==================================================================--
    '
    'データ構造体 定義
    '
    '==================================================================--

    ' ***** 軸情報構造体 *****
    ''' <summary>
    ''' Two Integers and one Short take 10 bytes. With default alignment the structure pads to
    ''' 12 bytes, so each nested AX_INFO in IP_EXEC_STATUS occupies 12.
    ''' </summary>
    Structure AX_INFO
        ''' <summary>
        ''' Lp and Ep are 32-bit, but CV is 16-bit, so it holds only -32768..32767.
        ''' </summary>
        Dim Lp As Integer ' LP値
        Dim Ep As Integer ' EP値		
        Dim CV As Short   ' 現在速度 
    End Structure

    ' ***** 2軸ブレークポイントコマンド用構造体 *****
    ''' <summary>
    ''' Pass positions are Short, so each one is limited to -32768..32767. End points in the CIP
    ''' structures are Integer.
    ''' </summary>
    Structure DATA_2BP
        ''' <summary>
        ''' Four Shorts give an 8-byte element with no padding, which is the stride of a DATA_2BP
        ''' array handed to the native calls.
        ''' </summary>
        Dim Bp1p As Short ' X軸通過位置(＋)
        Dim Bp1m As Short ' X軸通過位置(－)
        Dim Bp2p As Short ' Y軸通過位置(＋)
        Dim Bp2m As Short ' Y軸通過位置(－)
    End Structure

    ' ***** 2軸円弧補間コマンド用構造体 *****
    ''' <summary>
    ''' Two Shorts followed by four Integers gives 2 + 2 + 16 = 20 bytes with no padding,
    ''' because the Integers start on a 4-byte boundary.
    ''' </summary>
    Structure DATA_2CIP
        ''' <summary>
        ''' Each element carries its own Cmd, so every entry in an array passed to
        ''' Nmc_2CipWriteEEPROM can hold a different command code.
        ''' </summary>
        Dim Cmd As Short         ' コマンド
        Dim Speed As Short       ' 運転速度
        Dim EndP1 As Integer     ' X軸終点座標
        Dim EndP2 As Integer     ' Y軸終点座標
        Dim Center1 As Integer   ' X軸円弧中心
        Dim Center2 As Integer   ' Y軸円弧中心
    End Structure

    ' ***** 3軸ブレークポイントコマンド用構造体 *****
    Structure DATA_3BP
        ''' <summary>
        ''' Six Shorts give 12 bytes with no padding; the first four fields mirror DATA_2BP, but the
        ''' strides differ (12 versus 8), and the Declare parameter types keep the two array kinds
        ''' from being swapped.
        ''' </summary>
        Dim Bp1p As Short ' X軸通過位置(＋)
        Dim Bp1m As Short ' X軸通過位置(－)
        Dim Bp2p As Short ' Y軸通過位置(＋)
        Dim Bp2m As Short ' Y軸通過位置(－)
        Dim Bp3p As Short ' Z軸通過位置(＋)
        Dim Bp3m As Short ' Z軸通過位置(－)
    End Structure

    ' ***** 3軸補間コマンド用構造体 *****
    ''' <summary>
    ''' The field order here differs from DATA_2CIP: there is no Cmd field and Speed comes last.
    ''' Three Integers plus a Short is 14 bytes, padded to 16 under default alignment.
    ''' </summary>
    Structure DATA_3CIP
        Dim EndP1 As Integer ' 終点座標Ｘ
        Dim EndP2 As Integer ' 終点座標Ｙ
        Dim EndP3 As Integer ' 終点座標Ｚ
        ''' <summary>
        ''' Speed is a Short here too, so it is limited to -32768..32767, as DATA_2CIP.Speed is.
        ''' </summary>
        Dim Speed As Short   ' 運転速度
    End Structure

    ' ***** IP動作状態構造体 *****
    Structure IP_EXEC_STATUS
        ''' <summary>
        ''' Six Integers take 24 bytes and four 12-byte AX_INFO fields add 48, so the structure is
        ''' 72 bytes in all; Nmc_StsRead_Ip fills it through a ByRef pointer.
        ''' </summary>
        Dim BoNo As Integer  ' ボード番号
        Dim IcNo As Integer  ' ＩＣ番号
        Dim Status As Integer ' ステータス
        Dim IpType As Integer ' 実行中のIP
        Dim SegNo As Integer ' 補間セグメント
        Dim AxSelect As Integer ' 実行中IPで動作中の軸 
        ''' <summary>
        ''' The axis fields are in X, Y, Z, U order, the same order as the bits of AXIS_X through
        ''' AXIS_U (1, 2, 4, 8).
        ''' </summary>
        Dim AxInfoX As AX_INFO ' X軸情報
        Dim AxInfoY As AX_INFO ' Y軸情報
        Dim AxInfoZ As AX_INFO ' Z軸情報
        Dim AxInfoU As AX_INFO ' U軸情報
    End Structure

    '==================================================================--
    '
    '		関数外部宣言
    '
    '==================================================================--

    '======================================================================
    ' ***** システム系関数 *****
    '======================================================================

    ' デバイスのオープン
    Public Declare Function Nmc_Open Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IntrptFlg As Integer) As Integer

    ' デバイスのクローズ
    Public Declare Function Nmc_Close Lib "MR540_DLL.dll" (ByVal No As Integer) As Integer

    ' 全デバイスのクローズ
    Public Declare Function Nmc_CloseAll Lib "MR540_DLL.dll" () As Integer

    ' レジスタ書き込み
    Public Declare Sub Nmc_WriteReg Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal RegNum As Integer, ByVal Dat As Integer)

    ' レジスタ読み込み
    Public Declare Function Nmc_ReadReg Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal RegNum As Integer) As Integer

    ' ICハードリセット
    Public Declare Sub Nmc_Reset Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer)

    ' コマンド・データ出力
    Public Declare Sub Nmc_Command Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal cmd As Integer)
    ''' <summary>
    ''' Unlike Nmc_Command, this entry takes no Axis mask, only a cmd after the board and IC
    ''' numbers.
    ''' </summary>
    Public Declare Sub Nmc_Command_IP Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal cmd As Integer)

    'WR0レジスタ書込み
    Public Declare Sub Nmc_WriteReg0 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal wdata As Integer)

    'WR1レジスタ書込み
    Public Declare Sub Nmc_WriteReg1 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    'WR2レジスタ書込み
    Public Declare Sub Nmc_WriteReg2 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    'WR3レジスタ書込み
    Public Declare Sub Nmc_WriteReg3 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    'WR4レジスタ書込み
    Public Declare Sub Nmc_WriteReg4 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal wdata As Integer)

    'WR5レジスタ書込み
    Public Declare Function Nmc_WriteReg5 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal wdata As Integer) As Integer

    'WR6レジスタ書込み
    Public Declare Sub Nmc_WriteReg6 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal wdata As Integer)

    'WR7レジスタ書込み
    Public Declare Sub Nmc_WriteReg7 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal wdata As Integer)

    ' RR0レジスタ読込み
    Public Declare Function Nmc_ReadReg0 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ' RR1レジスタ読込み
    Public Declare Function Nmc_ReadReg1 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' RR2レジスタ読込み
    Public Declare Function Nmc_ReadReg2 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' RR4レジスタ読込み
    Public Declare Function Nmc_ReadReg4 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ' RR5レジスタ読込み
    Public Declare Function Nmc_ReadReg5 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ' RR6レジスタ読込み
    Public Declare Function Nmc_ReadReg6 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ' RR7レジスタ読込み
    Public Declare Function Nmc_ReadReg7 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    '======================================================================
    ' ***** 動作設定系関数 *****
    '======================================================================

    ' 速度レンジの設定
    Public Declare Function Nmc_Range Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer) As Integer

    ' ジャーク値の設定
    Public Declare Sub Nmc_Jerk Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 加速度の設定
    Public Declare Sub Nmc_Acc Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 減速度の設定
    Public Declare Sub Nmc_Dec Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 起動速度の設定
    Public Declare Function Nmc_StartSpd Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer) As Integer

    ' 運転速度の設定
    Public Declare Function Nmc_Speed Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer) As Integer

    ' 中心速度の設定
    Public Declare Sub Nmc_Center Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' LP値の設定
    Public Declare Function Nmc_Lp Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer) As Integer

    ' EP値の設定
    Public Declare Sub Nmc_Ep Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 回路偏差＋（LimitP）値の設定
    Public Declare Sub Nmc_CompP Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 回路偏差－（LimitM）値の設定
    Public Declare Sub Nmc_CompM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 加速度オフセット値の設定
    Public Declare Sub Nmc_AccOfst Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' DJerk値の設定
    Public Declare Sub Nmc_DJerk Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    ' 基準点復帰スピードの設定
    Public Declare Sub Nmc_HomeSpd Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Integer)

    '======================================================================
    ' ***** デバッグ用関数 *****
    '======================================================================

    ' パルスレートの設定
    Public Declare Sub Nmc_Pulse_VB Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Double)

    ' 脱調検出量の設定
    Public Declare Sub Nmc_DecP_VB Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal wdata As Double)

    ' パルス拡張機能の設定
    Public Declare Sub Nmc_ExpMode Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal EM6_data As Integer, ByVal EM7_data As Integer)

    ' 同期駆動機能の設定
    Public Declare Sub Nmc_SyncMode Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal SM6_data As Integer, ByVal SM7_data As Integer)

    '======================================================================
    ' ***** 情報取得関数 *****
    '======================================================================

    ' LP値の読込み
    Public Declare Function Nmc_ReadLp Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' EP値の読込み
    Public Declare Function Nmc_ReadEp Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' 現在速度の読込み
    Public Declare Function Nmc_ReadSpeed Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' 現在加速度の読込み
    Public Declare Function Nmc_ReadAccDec Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' 速度バッファレジスターの読込み
    Public Declare Function Nmc_ReadSyncBuff Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' ドライブ・ステータスの読込み
    Public Declare Function Nmc_GetDriveStatus Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer) As Integer

    ' C_NEXT_STATUS ステータスの読込み
    Public Declare Function Nmc_GetCNextStatus Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ''' <summary>
    ''' Takes only the board and IC numbers, with no axis mask, and returns an Integer.
    ''' </summary>
    Public Declare Function Nmc_GetBpSc Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ' 軸選択レジスタ設定後にレジスタ書き込み
    Public Declare Sub Nmc_WriteRegSetAxis Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal RegNum As Integer, ByVal wdata As Integer)

    ' 軸選択レジスタ設定後にレジスタ読込み
    Public Declare Function Nmc_ReadRegSetAxis Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal RegNum As Integer) As Integer

    ' データ出力（コマンド出力＋データ出力）
    Public Declare Sub Nmc_WriteData Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal cmd As Integer, ByVal wdata As Integer)

    ' データ出力2（コマンド出力＋データ出力2byte）
    Public Declare Sub Nmc_WriteData2 Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal cmd As Integer, ByVal WR6_data As Integer, ByVal WR7_data As Integer)

    ' コマンド出力＋レジスタ読込み
    Public Declare Function Nmc_ReadData Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal Axis As Integer, ByVal cmd As Integer) As Integer

    ''' <summary>
    ''' A managed array is passed as a pointer to its first element, so the native code gets no
    ''' length from the array itself; the element count it uses can only come from the separate
    ''' Integer arguments.
    ''' </summary>
    Public Declare Function Nmc_2BPWriteEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, ByVal pData2BP() As DATA_2BP, ByVal Cnt As Integer, ByVal IpAxis As Integer) As Integer

    ''' <summary>
    ''' Same parameter shape as the 2BP write, but with 12-byte DATA_3BP elements; the compiler
    ''' rejects a DATA_2BP array here.
    ''' </summary>
    Public Declare Function Nmc_3BPWriteEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, ByVal pData3BP() As DATA_3BP, ByVal Cnt As Integer, ByVal IpAxis As Integer) As Integer

    ''' <summary>
    ''' Adds SpdChgFlg after IpAxis; the 3Cip write has the same trailing parameters.
    ''' </summary>
    Public Declare Function Nmc_2CipWriteEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, ByVal pData2CIP() As DATA_2CIP, ByVal Cnt As Integer, ByVal IpAxis As Integer, ByVal SpdChgFlg As Integer) As Integer

    ''' <summary>
    ''' The signature matches the 2Cip write, but DATA_3CIP has no Cmd field and puts Speed last, so
    ''' the per-element data of the two arrays differs.
    ''' </summary>
    Public Declare Function Nmc_3CipWriteEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, ByVal pData3CIP() As DATA_3CIP, ByVal Cnt As Integer, ByVal IpAxis As Integer, ByVal SpdChgFlg As Integer) As Integer

    ''' <summary>
    ''' DATA_2BP holds only Shorts and is blittable, so the array is pinned and the DLL writes into
    ''' it in place; the caller must allocate the array before the call. DataCnt and IpAxis are
    ''' ByRef, so they are passed as pointers the DLL can write to.
    ''' </summary>
    Public Declare Function Nmc_2BPReadEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, <Out()> ByVal pData2BP() As DATA_2BP, ByVal BufCnt As Integer, ByRef DataCnt As Integer, ByRef IpAxis As Integer) As Integer

    ''' <summary>
    ''' Follows the same pattern as the 2BP read: a pinned, pre-allocated DATA_3BP array written in
    ''' place, plus ByRef count and axis outputs.
    ''' </summary>
    Public Declare Function Nmc_3BPReadEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, <Out()> ByVal pData3BP() As DATA_3BP, ByVal BufCnt As Integer, ByRef DataCnt As Integer, ByRef IpAxis As Integer) As Integer

    ''' <summary>
    ''' pSpdChgFlg is ByRef here, while SpdChgFlg is ByVal on the write call, so on read the flag
    ''' comes back through a pointer.
    ''' </summary>
    Public Declare Function Nmc_2CipReadEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, <Out()> ByVal pData2CIP() As DATA_2CIP, ByVal BufCnt As Integer, ByRef DataCnt As Integer, ByRef IpAxis As Integer, ByRef pSpdChgFlg As Integer) As Integer

    ''' <summary>
    ''' DATA_3CIP contains only Integers and a Short, so it is blittable as well, and this buffer is
    ''' also pinned and written in place.
    ''' </summary>
    Public Declare Function Nmc_3CipReadEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer, <Out()> ByVal pData3CIP() As DATA_3CIP, ByVal BufCnt As Integer, ByRef DataCnt As Integer, ByRef IpAxis As Integer, ByRef pSpdChgFlg As Integer) As Integer

    ''' <summary>
    ''' Takes only No and DataNo, with no IcNo, just like the EEPROM read and write calls, so the
    ''' data number alone selects what is removed.
    ''' </summary>
    Public Declare Function Nmc_DeleteEEPROM Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal DataNo As Integer) As Integer

    ''' <summary>
    ''' Adds IcNo to the DataNo used by the EEPROM calls, tying a stored data number to one IC on
    ''' the board.
    ''' </summary>
    Public Declare Function Nmc_Exec_Ip Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByVal DataNo As Integer) As Integer

    ''' <summary>
    ''' Takes no DataNo, so it cannot select a particular data set, only the board and IC.
    ''' </summary>
    Public Declare Function Nmc_Stop_Ip Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer) As Integer

    ''' <summary>
    ''' The structure goes by reference as a pointer to the caller's 72-byte IP_EXEC_STATUS; because
    ''' it is blittable, the DLL writes straight into the caller's variable.
    ''' </summary>
    Public Declare Function Nmc_StsRead_Ip Lib "MR540_DLL.dll" (ByVal No As Integer, ByVal IcNo As Integer, ByRef pStatus As IP_EXEC_STATUS) As Integer

    ''' <summary>
    ''' Pass NCI_IFTYPE_USB or NCI_IFTYPE_LAN; the Short constant widens to the Integer parameter.
    ''' </summary>
    Public Declare Function Nmc_Initialize Lib "MR540_DLL.dll" (ByVal InterfaceType As Integer) As Integer

    ''' <summary>
    ''' Takes no board or IC number, just as Nmc_CloseAll does.
    ''' </summary>
    Public Declare Function Nmc_Finalize Lib "MR540_DLL.dll" () As Integer

    ''' <summary>
    ''' Takes only the board number and returns an Integer.
    ''' </summary>
    Public Declare Function Nmc_OptionCheck Lib "MR540_DLL.dll" (ByVal No As Integer) As Integer

End Module
