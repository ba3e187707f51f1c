' Loads two-axis interpolation segments from a text file, writes them to a motion controller's
' EEPROM under a data number, and lets the user run, stop or delete that number. Form1_Load
' initializes the Nmc_ library and opens unit 0. Only after both succeed does it start Timer1,
' which polls register 0 and the interpolation status on each tick. The transfer button calls
' ReadAndWrite2Cip, which strips spaces with RemoveSpace, reports each parse failure through
' FileReadErrMsg, and then hands the filled array to Nmc_2CipWriteEEPROM. A successful transfer
' enables run and delete. After a run, the timer drives the buttons from the running state.
' FormClosed releases the unit and then the library, guided by the success flags.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices	'DLL用

''' <summary>
''' The numeric error constants are passed only to FileReadErrMsg, which turns each one into its
''' message. The key and command strings contain no spaces because they are compared against lines
''' that RemoveSpace has already stripped.
''' </summary>
Friend Class Form1

#Region "2CIPファイル読込用定数定義"
    'セクションキー
	Private Const STR_SECTIONKEY As String = "[IP_DATA]"

    '２軸直線補間キー
	Private Const STR_2CIPKEY As String = "2CIP_"

    '３軸直線補間キー
	Private Const STR_3CIPKEY As String = "3CIP_"

    ' ２軸円弧補間キー
	Private Const STR_2BPKEY As String = "2BP_"

    ' ３軸円弧補間キー
	Private Const STR_3BPKEY As String = "3BP_"

    '区切りキー
	Private Const STR_KEY_ENDCOMM As String = "_"

    '2軸直線補間コマンド
	Private Const STR_CMD_2ST As String = "CMD_IP_2ST"

    '右回転補間コマンド
	Private Const STR_CMD_CW As String = "CMD_IP_CW"

    '左回転補間コマンド
	Private Const STR_CMD_CCW As String = "CMD_IP_CCW"

    'セミコロン記号
	Private Const STR_SEMICOLON As String = ";"

    'コンマ記号
	Private Const STR_COMMA As String = ","

    '＝記号
	Private Const STR_EQUAL As String = "="

#End Region 

#Region "ファイル読込エラー内容定数"
    ' ファイルエラー
    ' ファイルのオープン失敗
	Private Const OPEN_ERR As Short = 0

    ' キーがみつからない
    Private Const KEY_ERR As Short = 1

    ' 必要なキーがみつからない
    Private Const CIPKEY_ERR As Short = 2

    ' コマンドの通し番号が不正
    Private Const NUM_ERR As Short = 3

    ' コマンドが正しくない
	Private Const COMMAND_ERR As Short = 4

    ' カンマがない
	Private Const COMMA_ERR As Short = 5

    ' パラメータの指定が規定以上である
	Private Const PARAM_ERR As Short = 6

    ' 規定数以上の読込をした
	Private Const SEG_ERR As Short = 7

    ' その他のエラー
	Private Const OTHER_ERR As Short = 8

#End Region 

    ''' <summary>
    ''' These three flags let FormClosed undo only the steps that succeeded. gExeFlg is set by a
    ''' successful run and cleared by a successful delete.
    ''' </summary>
    Private gUtOpenFlg As Boolean   '領域確保済フラグ
    Private gInitFlg As Boolean     'DLL初期化フラグ
    ''' <summary>
    ''' While True, every Timer1 tick sets the run, send and delete buttons from the polled
    ''' interpolation status. While False, the timer only refreshes the labels.
    ''' </summary>
    Private gExeFlg As Boolean      'データ実行フラグ

    '-------------------------------------------------------------------------------
    '主プログラム
    '機能：アプリケーション実行(Sub Main())
    '引数：なし
    '戻値：なし
    '-------------------------------------------------------------------------------
    <STAThread()> Public Shared Sub Main()
        ' Runs the default form instance, so Form1_Load performs library setup before any button
        ' can be clicked, and FormClosed releases it when the message loop ends.
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    '-------------------------------------------------------------------------------
    'データ削除ボタンを押された時の処理
    '機能：データ削除
    '-------------------------------------------------------------------------------
    Private Sub CMD_DEL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_DEL.Click
        Dim DelNo As Integer        '削除データ番号
        Dim ExeRc As Integer        'RC格納

        Const vbOKOnly As Integer = 0 ' OK ボタンだけを表示します。

        DelNo = CInt(TEXT_DELNO.Text)

        ' 通し番号の範囲チェック
        If DelNo <= 0 Or DelNo > 65535 Then
            ' A number outside 1 to 65535 shows this message and then ends the whole application
            ' through End, not just this click.
            MsgBox("エラー発生!データ番号が範囲外です。", vbInformation + vbOKOnly, "MR540/580 サンプル")
            End
        End If

        ' The return code counts as success only when it is 0. On any other value the buttons keep
        ' their state, so the delete can be tried again.
        ExeRc = Nmc_DeleteEEPROM(gUnitNo, DelNo)
        If ExeRc = 0 Then
            MsgBox("データを削除しました。", vbInformation, "MR540/580 サンプル")
            ' The deleted number can no longer be run, so run, stop and delete are disabled until
            ' a new transfer succeeds, and the timer no longer enables them.
            gExeFlg = False
            CMD_IPEXE.Enabled = False
            CMD_IPSTOP.Enabled = False
            CMD_DEL.Enabled = False
        Else
            MsgBox("エラー発生!データ削除に失敗しました。", vbInformation, "MR540/580 サンプル")
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '連続補間開始ボタンを押された時の処理
    '機能：連続補間開始
    '-------------------------------------------------------------------------------
    Private Sub CMD_IPEXE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_IPEXE.Click
        Dim DataNo As Integer    '実行データ番号
        Dim RetCode As Integer '関数実行結果格納

        Const vbOKOnly As Integer = 0 ' OK ボタンだけを表示します。

        ' The number normally comes from a successful transfer, which copies its data number into
        ' this box.
        DataNo = CInt(TEXT_IPEXENO.Text)

        ' 通し番号の範囲チェック
        If DataNo <= 0 Or DataNo > 65535 Then
            MsgBox("エラー発生!データ番号が範囲外です", vbInformation + vbOKOnly, "MR540/580 サンプル")
            End
        End If

        'Sステップのスルーレート到達機能を有効にする
        RetCode = Nmc_Lp(gUnitNo, IC_A, AXIS_ALL, 0)

        ' 直線補間、円弧補間の設定を行っているキャリア周波数に依存する項目に書き換える
        RetCode = Nmc_WriteReg5(gUnitNo, IC_A, 16644)

        'リミットスイッチの設定（ダミーリミット使用）
        RetCode = Nmc_Range(gUnitNo, IC_A, AXIS_X, 4000000)
        RetCode = Nmc_Range(gUnitNo, IC_A, AXIS_Y, 5656000)

        ' 開始速度の設定
        RetCode = Nmc_StartSpd(gUnitNo, IC_A, AXIS_X, 500)

        ' 駆動速度の設定
        RetCode = Nmc_Speed(gUnitNo, IC_A, AXIS_X, 500)

        'データ実行
        RetCode = Nmc_Exec_Ip(gUnitNo, IC_A, DataNo)
        ' Only the code returned by Nmc_Exec_Ip decides the outcome, because each setup call above
        ' overwrites RetCode before it is read. Under Option Strict Off any nonzero code counts as
        ' True and ends the application.
        If RetCode Then
            MsgBox("連続補間が正しく実行されませんでした。", vbInformation + vbOKOnly, "MR540/580 サンプル")
            End
        Else
            ' Setting gExeFlg hands button control to Timer1_Tick. The timer disables run, send
            ' and delete while the status reads 1, and re-enables them and disables stop once the
            ' status changes.
            gExeFlg = True
            CMD_IPSTOP.Enabled = True
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '連続補間停止ボタンを押された時の処理
    '機能：連続補間停止
    '-------------------------------------------------------------------------------
    Private Sub CMD_IPSTOP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_IPSTOP.Click

        ' The return code is ignored. The stop button is disabled again not here but by the timer,
        ' once the status leaves 1 while gExeFlg is set.
        Nmc_Stop_Ip(gUnitNo, IC_A)
    End Sub

    '-------------------------------------------------------------------------------
    'データ転送ボタンを押された時の処理
    '機能：2CIPファイル(CSVファイル)に書かれた座標等の数値データを
    '　　　EERPOMに書き込む。
    '-------------------------------------------------------------------------------
    Private Sub CMD_SEND_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_SEND.Click
        Dim Seg As Integer          'セグメント数
        Dim DataNo As Integer       'データ番号
        Dim ReadResult As Boolean   '関数実行結果格納

        Const vbOKOnly As Integer = 0 ' OK ボタンだけを表示します。

        ' Val yields 0 for empty or non-numeric text, which the range checks refuse.
        DataNo = Val(TEXT_SENDNO.Text)

        ' 通し番号の範囲チェック
        If DataNo <= 0 Or DataNo > 65535 Then
            MsgBox("エラー発生!データ番号が範囲外です。", vbInformation + vbOKOnly, "MR540/580 サンプル")
            End
        End If

        ' Seg becomes Cnt in ReadAndWrite2Cip, which sizes the segment array and needs at least
        ' that many consecutive data lines from the first 2CIP_ line on. For example, 3 needs
        ' three lines, and any lines after them are ignored.
        Seg = Val(TEXT_SENDSEGNO.Text)

        ' 指定されたセグメント数の範囲チェック
        If Seg <= 0 Or Seg > 65535 Then
            MsgBox("エラー発生!セグメント数が範囲外です。", vbInformation + vbOKOnly, "MR540/580 サンプル")
            End
        End If

        ' ２軸補間で実行する場合
        ReadResult = ReadAndWrite2Cip(DataNo, Seg, 4, False)

        ' ReadAndWrite2Cip has already shown a message for every failure it detects. The False
        ' branch therefore only disables run and delete. The values 4 and False were passed
        ' through to Nmc_2CipWriteEEPROM as IpAxis and SpdChgFlg.
        If ReadResult = True Then
            MsgBox("転送が終了しました。", vbInformation + vbOKOnly, "MR540/580 サンプル")

            ' Option Strict Off lets the integer go straight into Text. Copying it into both boxes
            ' makes the next run or delete target the number just written.
            TEXT_DELNO.Text = DataNo
            TEXT_IPEXENO.Text = DataNo

            CMD_DEL.Enabled = True
            CMD_IPEXE.Enabled = True
        Else
            CMD_DEL.Enabled = False
            CMD_IPEXE.Enabled = False
        End If
    End Sub


    '-------------------------------------------------------------------------------
    'フォームロード時の処理
    '機能：初期化処理（main）
    '　　　DLL初期化、領域確保、通信オープン
    '　　　ウインドウ初期表示処理
    '-------------------------------------------------------------------------------
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim InitRc As Integer           '初期化関数のリターンコード

        ' Every Nmc_ call in this form addresses the unit held in gUnitNo, so unit 0 is chosen
        ' here before anything else runs.
        gIcCnt = 1
        gUnitNo = 0

        gUtOpenFlg = False
        gInitFlg = False
        gExeFlg = False


        ' DLL初期化と領域確保
        InitRc = Nmc_Initialize(NCI_IFTYPE_USB)
        ' A nonzero return means failure. End is reached before any flag is set, so there is
        ' nothing to release yet.
        If InitRc Then
            '　初期化失敗
            MsgBox("DLL初期化に失敗しました。アプリケーションを終了します。")
            End
        Else
            '　初期化成功
            gInitFlg = True
        End If

        ' オープン関数を実行
        If MC_Open(gUnitNo, IF_USB) Then
            ' 成功
            gUtOpenFlg = True
            ' MC_Open reports success as True, which is the opposite sense from the Nmc_ return
            ' codes checked elsewhere in this form. The unit number is appended to the window
            ' title.
            Text = Text & "　　[ ユニット " & gUnitNo & " ]"

            ' 初期状態にはコントロールの使用を許可しない
            CMD_DEL.Enabled = False
            ' At first only the transfer controls stay usable, because run and delete need a
            ' number that a transfer has written. The timer is started last so it never polls a
            ' unit that is not open.
            TEXT_DELNO.Enabled = False
            CMD_IPEXE.Enabled = False
            TEXT_IPEXENO.Enabled = False
            CMD_IPSTOP.Enabled = False
            Timer1.Enabled = True
        Else
            ' 通信に失敗した場合はプログラムを終了する
            ' End skips FormClosed, so the initialized library is released here first.
            Call Nmc_Finalize()
            End
        End If

    End Sub

    '-------------------------------------------------------------------------------
    'メイン画面終了ボタンを押した時の処理
    '機能：クローズ処理（Form_QueryUnload）
    '　　　モーション実行状態、モーション動作確認取込み状態の解除
    '　　　通信クローズ、DLL解放
    '-------------------------------------------------------------------------------
    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If gUtOpenFlg Then

            ' The timer is stopped before Nmc_Close so no tick polls a closed unit. The unit is
            ' closed before Nmc_Finalize releases the library.
            Timer1.Enabled = False
            Nmc_Close(gUnitNo)
            gUtOpenFlg = False
        End If

        ' Checked separately from gUtOpenFlg because initialization can succeed while opening the
        ' unit fails.
        If gInitFlg Then
            'DLL解放
            Call Nmc_Finalize()
            gInitFlg = False
        End If

    End Sub


    '-------------------------------------------------------------------------------
    'タイマー処理
    '機能：現在の状態を取得し、表示する
    '-------------------------------------------------------------------------------
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Static locals keep the last displayed values between ticks, so each label is rewritten
        ' only when its value changes. They start at 0, so a value that is still 0 on the first
        ' tick leaves that label's designer text in place.
        Static LastRr0 As Integer 'RR0
        Static XSPD As Integer '現在ドライブ速度（X軸）
        Static YSPD As Integer '現在ドライブ速度（Y軸）
        Static ZSPD As Integer '現在ドライブ速度（Z軸）
        Static USPD As Integer '現在ドライブ速度（U軸）
        Static XLP As Integer  '論理位置カウンタ（X軸）
        Static YLP As Integer  '論理位置カウンタ（Y軸）
        Static ZLP As Integer  '論理位置カウンタ（Z軸）
        Static ULP As Integer  '論理位置カウンタ（U軸）
        Static Status As Integer       '補間実行状態
        Static Seg As Integer          'セグメント数

        Dim Rr0 As Integer      'RR0の現在値
        Dim IpStatus As IP_EXEC_STATUS      '補間動作状態構造体

        Dim Rr0Str As String   'RR0の状態の文字列

        'RR0の値を取得
        Rr0 = Nmc_ReadReg0(gUnitNo, IC_A)
        ' The label shows the register's own 16 bits.
        If Rr0 <> LastRr0 Then
            'RR0を２進数に変換
            Rr0Str = ChgStrFromInt(Rr0)

            LABEL_RR0.Text = Rr0Str
            LastRr0 = Rr0
        End If


        'IPピッチ実行状態の読み込み
        Nmc_StsRead_Ip(gUnitNo, IC_A, IpStatus)
        ' 現在ドライブ速度（X軸）
        If IpStatus.AxInfoX.CV <> XSPD Then
            ' The same compare-then-update pattern repeats for every speed, position, status and
            ' segment field below. Option Strict Off converts each integer to text implicitly.
            LABEL_IP_X_SPD.Text = IpStatus.AxInfoX.CV
            XSPD = IpStatus.AxInfoX.CV
        End If

        ' 現在ドライブ速度（Y軸）
        If IpStatus.AxInfoY.CV <> YSPD Then
            LABEL_IP_Y_SPD.Text = IpStatus.AxInfoY.CV
            YSPD = IpStatus.AxInfoY.CV
        End If

        ' 現在ドライブ速度（Z軸）
        If IpStatus.AxInfoZ.CV <> ZSPD Then
            LABEL_IP_Z_SPD.Text = IpStatus.AxInfoZ.CV
            ZSPD = IpStatus.AxInfoZ.CV
        End If

        ' 現在ドライブ速度（U軸）
        If IpStatus.AxInfoU.CV <> USPD Then
            LABEL_IP_U_SPD.Text = IpStatus.AxInfoU.CV
            USPD = IpStatus.AxInfoU.CV
        End If

        '論理位置カウンタ（X軸）
        If IpStatus.AxInfoX.Lp <> XLP Then
            LABEL_IP_X_LP.Text = IpStatus.AxInfoX.Lp
            XLP = IpStatus.AxInfoX.Lp
        End If

        '論理位置カウンタ（Y軸）
        If IpStatus.AxInfoY.Lp <> YLP Then
            LABEL_IP_Y_LP.Text = IpStatus.AxInfoY.Lp
            YLP = IpStatus.AxInfoY.Lp
        End If

        '論理位置カウンタ（Z軸）
        If IpStatus.AxInfoZ.Lp <> ZLP Then
            LABEL_IP_Z_LP.Text = IpStatus.AxInfoZ.Lp
            ZLP = IpStatus.AxInfoZ.Lp
        End If

        '論理位置カウンタ（U軸）
        If IpStatus.AxInfoU.Lp <> ULP Then
            LABEL_IP_U_LP.Text = IpStatus.AxInfoU.Lp
            ULP = IpStatus.AxInfoU.Lp
        End If


        '補間実行状態
        If IpStatus.Status <> Status Then
            LABEL_IPSTATUS.Text = IpStatus.Status
            Status = IpStatus.Status
        End If

        'セグメント数
        If IpStatus.SegNo <> Seg Then
            LABEL_SEGNO.Text = IpStatus.SegNo
            Seg = IpStatus.SegNo
        End If

        'データ実行中の場合（補間実行ボタンがクリックされた後）
        If gExeFlg Then
            '実行中の場合
            If IpStatus.Status = 1 Then
                ' Status 1 is treated as running. This branch runs on every tick while gExeFlg is
                ' set, so the buttons follow the status continuously. For example, after a stop,
                ' the first tick whose status is not 1 re-enables run, send and delete and
                ' disables stop.
                CMD_IPEXE.Enabled = False
                CMD_SEND.Enabled = False
                CMD_DEL.Enabled = False
            Else
                CMD_IPEXE.Enabled = True
                CMD_SEND.Enabled = True
                CMD_DEL.Enabled = True
                CMD_IPSTOP.Enabled = False
            End If
        End If

    End Sub
    '-------------------------------------------------------------------------------
    '半角スペース「 」、全角スペース「　」を削除する
    '機能：スペースの削除
    '-------------------------------------------------------------------------------
    Private Function RemoveSpace(ByVal ReadStr As String) As String
        Dim WorkStr As String   '関数内作業用変数

        ' Removes spaces everywhere, not only at the ends. "2CIP_ 0001 = CMD_IP_2ST, 500, 10, 20"
        ' becomes "2CIP_0001=CMD_IP_2ST,500,10,20", and the fixed-position key checks in
        ' ReadAndWrite2Cip rely on this.
        WorkStr = Replace(ReadStr, " ", "")
        WorkStr = Replace(WorkStr, "　", "")
        WorkStr = Replace(WorkStr, "    ", "")

        ' 関数の値を設定
        RemoveSpace = WorkStr
    End Function

    '-------------------------------------------------------------------------------
    '2CIPファイルを読み込み、2軸の直線補間、円弧補間コマンドをEEPROMに書き込む
    '機能：EEPROMへのデータの書き込み
    '-------------------------------------------------------------------------------
    Private Function ReadAndWrite2Cip(ByVal DataNo As Integer, ByVal Cnt As Integer, ByVal IpAxis As Integer, ByVal SpdChgFlg As Boolean) As Boolean
        '2CIPの転送
        Dim CipData(Cnt - 1) As DATA_2CIP  'CIPファイル転送用

        ' EndFg is the found flag for both search loops and is reset between them.
        Dim EndFg As Boolean

        Dim CmpVal As String
        Dim Key As String
        Dim Dat(4) As String

        Dim CmpStr() As String
        Dim DatStr() As String
        Dim Num As String

        Dim ExeRc As Integer
        Dim LineNum As Integer
        Dim LineStr As String

        Dim i As Short      'カウンタ

        Dim NumCmp As Integer

        '初期化
        EndFg = False
        ' A LineNum of -1 means no sequence number has been read yet, so the first data line is
        ' not compared against anything.
        LineNum = -1
        LineStr = ""

        'ファイルを開く
        Try
            ' The file name is relative, so it is resolved against the process's current
            ' directory. File number 1 is fixed, which is why every exit path below closes it
            ' first, letting the next transfer open it again.
            FileOpen(1, "2CIP_2ST+CCW.ini", OpenMode.Input)
        Catch
            FileReadErrMsg(OPEN_ERR)

            ReadAndWrite2Cip = False
            Exit Function
        End Try

        'ファイルの末尾まで[IP_DATA]を検索
        Do While Not EOF(1)
            ' The section test uses the space-stripped line with InStr, so "[ IP_DATA ]" or a line
            ' with other text around the key also matches.
            LineStr = LineInput(1) '1行ファイルから読み込む

            ' キーが見つかった場合
            If InStr(RemoveSpace(LineStr), STR_SECTIONKEY) Then
                EndFg = True
                Exit Do
            End If
        Loop

        ' セクションキーがみつからない場合
        If EndFg = False Then
            FileReadErrMsg(KEY_ERR)
            ' ファイルを閉じる
            FileClose(1)

            ReadAndWrite2Cip = False
            Exit Function
        End If

        '初期化
        EndFg = False

        '２軸補間キーの検索（ファイルの末尾まで２軸補間キー「2CIP_」検索）
        Do While Not EOF(1)
            '1行ファイルから読み込む
            LineStr = LineInput(1)
            ' セミコロンで始まるならば次の行を検索
            If InStr(LineStr, STR_SEMICOLON) = 1 Then
                ' NOP no-operation
            Else

                ' ２軸補間キーが見つかった場合
                If InStr(LineStr, STR_2CIPKEY) Then
                    ' The comment test uses the raw line, so ";" must be the very first character.
                    ' Only comment lines and empty lines may come before the first 2CIP_ line; any
                    ' other non-empty line aborts with OTHER_ERR. The matching line stays in
                    ' LineStr and becomes segment 0.
                    EndFg = True
                    Exit Do
                ElseIf Len(LineStr) Then
                    ' 文字列の長さが０ならば空行ということになる
                    ' 文字列がある場合
                    FileReadErrMsg(OTHER_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                Else
                    ' NOP no-operation
                End If
            End If
        Loop

        ' ２軸補間データキーがみつからない場合
        If EndFg = False Then
            FileReadErrMsg(CIPKEY_ERR)
            ' ファイルを閉じる
            FileClose(1)

            ReadAndWrite2Cip = False
            Exit Function
        End If

        Dim pos1 As Short       ' = の位置
        Dim pos2 As Short       ' , の位置
        Dim i2 As Short         ' ループカウンタ

        ' At each pass, LineStr already holds the line for segment i, and the fields are zeroed
        ' first. Example: "2CIP_0003=CMD_IP_CW,500,100,-100,50,0" gives Cmd CMD_IP_CW, Speed 500,
        ' EndP1 100, EndP2 -100, Center1 50, Center2 0.
        For i = 0 To Cnt - 1

            ' Zeroing first means a linear segment's unused Center1 and Center2 are sent to the
            ' device as 0.
            CipData(i).Center1 = 0                ' 円弧中心座標１(座標値)
            CipData(i).Center2 = 0                ' 円弧中心座標２(座標値)
            CipData(i).Cmd = 0                    ' 補間コマンド
            CipData(i).EndP1 = 0                  ' 終点座標１(座標値)
            CipData(i).EndP2 = 0                  ' 終点座標２(座標値)
            CipData(i).Speed = 0                  ' 駆動速度

            ' スペースを取り除いた文字列に編集し、直前で読み込まれた
            ' 文字列を更新する
            LineStr = RemoveSpace(LineStr)

            'CSV の '=' の位置
            pos1 = InStr(LineStr, STR_EQUAL)

            ' CSV の ',' の位置
            pos2 = InStr(LineStr, STR_COMMA)

            ' '=' と ',' がみつからない
            If pos1 = 0 Or pos2 = 0 Then
                ' Data lines are not filtered for comments or blanks, so an empty line or a ";"
                ' line inside the data lacks "=" or "," and aborts the whole read.
                FileReadErrMsg(OTHER_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' '=' の位置が ',' よりも後ろである場合
            If pos1 > pos2 Then
                ' The first comma must follow the "=" so that the text before "=" is only the key.
                ' For example, "2CIP,0001=..." is rejected.
                FileReadErrMsg(OTHER_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' Splitting on "=" takes the key from before the first "=" and the values from between
            ' the first and second "="; anything after a second "=" is dropped. Left keeps at most
            ' nine characters of the key.
            CmpStr = Split(LineStr, STR_EQUAL)
            CmpVal = Strings.Left(CmpStr(0), 9)
            DatStr = Split(CmpStr(1), STR_COMMA)

            ' Key and number come from fixed positions: "2CIP_0003" gives Key "2CIP_" and Num
            ' "0003". A shorter key such as "2CIP_12" gives Num "P_12", which fails IsNumeric. A
            ' longer one such as "2CIP_00031" is cut to "2CIP_0003".
            Key = Strings.Left(CmpVal, 5)
            Num = Strings.Right(CmpVal, 4)

            ' キーが２軸直線補間でない場合
            If Key <> STR_2CIPKEY Then
                ' キーが必要キーでない
                FileReadErrMsg(CIPKEY_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' 通し番号が数値でない場合
            If IsNumeric(Num) = False Then
                '数値以外のものが通し番号の場所に書かれている
                FileReadErrMsg(NUM_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' ２軸補間キーの読み込み確認（読み込んでいなければ未定義の-1のまま）
            NumCmp = CInt(Num)
            ' Numbers must not decrease. Equal numbers and gaps are accepted, and the first line
            ' may start at any number. So 0001, 0001, 0005 passes, while 0005 followed by 0004
            ' fails with NUM_ERR.
            If LineNum <> -1 Then
                ' 前回捜査したキーよりも小さい番号の場合
                If LineNum > NumCmp Then
                    '前回捜査したキーよりも小さい番号が書かれている
                    FileReadErrMsg(NUM_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If
            End If
            LineNum = NumCmp

            ' Dat(0) briefly holds the command text and is overwritten with the speed once the
            ' parameters are copied. The command only has to contain one of the three strings, so
            ' extra characters around it are accepted.
            Dat(0) = DatStr(0)

            ' コマンドが２軸直線補間コマンドである場合
            If InStr(Dat(0), STR_CMD_2ST) Then
                ' No one of the three command strings contains another, so the test order does not
                ' change the result.
                CipData(i).Cmd = CMD_IP_2ST
                ' コマンドが右回転２軸円弧補間コマンドである場合
            ElseIf InStr(Dat(0), STR_CMD_CW) Then
                CipData(i).Cmd = CMD_IP_CW
                ' コマンドが左回転２軸円弧補間コマンドである場合
            ElseIf InStr(Dat(0), STR_CMD_CCW) Then
                CipData(i).Cmd = CMD_IP_CCW
            Else
                ' コマンドが２軸直線補間コマンドでもない
                ' 左回転２軸円弧補間コマンド
                ' 右回転２軸円弧補間コマンドでもない場合
                FileReadErrMsg(COMMAND_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' More than five parameters do not fit in Dat.
            If UBound(DatStr) > 5 Then
                ' UBound counts the command too, so UBound 5 means the command plus five
                ' parameters.
                FileReadErrMsg(PARAM_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' 残りのパラメータをコンマごとに分割する
            ' Dat is emptied first, so a missing parameter is not taken from the previous line.
            ReDim Dat(4)
            ' Parameter k of the line goes to Dat(k-1): speed, first end point, second end point,
            ' then the two centre coordinates.
            For i2 = 1 To UBound(DatStr)
                Dat(i2 - 1) = DatStr(i2)
            Next

            ' パラメータが数値でない場合
            If IsNumeric(Dat(0)) = False Then
                ' IsNumeric is False for a slot that ReDim left empty, so a line with too few
                ' parameters ends with PARAM_ERR at the first missing value.
                FileReadErrMsg(PARAM_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            ' Speed is converted with CShort, so it must lie in -32768 to 32767, while the
            ' coordinates use CInt. Both round a fractional value that IsNumeric accepted, so
            ' "2.5" becomes 2.
            CipData(i).Speed = CShort(Dat(0))

            ' パラメータが数値でない場合
            If IsNumeric(Dat(1)) = False Then
                FileReadErrMsg(PARAM_ERR)
                ' ファイルを閉じる
                FileClose(1)

                ReadAndWrite2Cip = False
                Exit Function
            End If

            CipData(i).EndP1 = CInt(Dat(1))

            ' 円弧補間データの場合
            If CipData(i).Cmd = CMD_IP_CW Or CipData(i).Cmd = CMD_IP_CCW Then
                ' パラメータが数値でない場合
                If IsNumeric(Dat(2)) = False Then
                    ' Arc segments need all five parameters. A linear segment needs only the first
                    ' three, and any fourth or fifth value on its line is ignored.
                    FileReadErrMsg(PARAM_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If

                CipData(i).EndP2 = CInt(Dat(2))

                ' パラメータが数値でない場合
                If IsNumeric(Dat(3)) = False Then
                    FileReadErrMsg(PARAM_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If

                CipData(i).Center1 = CInt(Dat(3))


                ' パラメータが数値でない場合
                If IsNumeric(Dat(4)) = False Then
                    FileReadErrMsg(PARAM_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If

                CipData(i).Center2 = CInt(Dat(4))


            Else
                ' パラメータが数値でない場合
                If IsNumeric(Dat(2)) = False Then
                    FileReadErrMsg(PARAM_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If

                CipData(i).EndP2 = CInt(Dat(2))
            End If

            ' For example, Cnt 3 with only two data lines reaches end of file at i = 1, and 1 < 2
            ' gives SEG_ERR. Reaching end of file at i = 2 is accepted. When lines remain after
            ' the last segment, one more is read but never used.
            If EOF(1) Then
                If i < Cnt - 1 Then
                    ' ファイルが終端にあり、i が Cnt - 1 より小さい場合
                    FileReadErrMsg(SEG_ERR)
                    ' ファイルを閉じる
                    FileClose(1)

                    ReadAndWrite2Cip = False
                    Exit Function
                End If
            Else
                ' The next line is read without skipping comments or blanks, so the data lines
                ' must be contiguous.
                LineStr = LineInput(1)
            End If
        Next

        ' ファイルを閉じる
        FileClose(1)

        '２軸補間
        ExeRc = Nmc_2CipWriteEEPROM(gUnitNo, DataNo, CipData, Cnt, IpAxis, SpdChgFlg)

        ' Cnt tells the library how many elements to write. Reaching this point means all Cnt
        ' entries were parsed.
        If ExeRc Then
            MsgBox("データの転送に失敗しました。", vbInformation, "MR540/580 サンプル")
            ReadAndWrite2Cip = False
            Exit Function
        End If

        ReadAndWrite2Cip = True
    End Function

    '-------------------------------------------------------------------------------
    'エラーメッセージを表示する
    '機能：ファイルの読み込みに関する処理
    '-------------------------------------------------------------------------------
    Private Sub FileReadErrMsg(ByVal MsgNo As Short)

        ' Shows one message box for the code and returns. Closing the file and returning False are
        ' left to ReadAndWrite2Cip.
        Select Case MsgNo
            Case OPEN_ERR			 ' ファイルエラー

                MsgBox("ファイルのオープンに失敗しました。", vbInformation, "MR540/580 サンプル")
            Case KEY_ERR			 ' キーが書かれていない

                MsgBox("セクションキー[IP_DATA]が記述されていないファイルです。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case CIPKEY_ERR			 ' 必要なキーが書かれていない

                MsgBox("２軸連続補間キー2CIP_が記述されていないファイルです。", vbInformation, "MR540/580 サンプル")
            Case NUM_ERR			 ' 通し番号が正しく書かれていない

                MsgBox("通し番号が正しくありません。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case COMMAND_ERR			 ' コマンドが正しく書かれていない

                MsgBox("コマンドが正しく記述されていません。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case COMMA_ERR			 ' カンマがない

                MsgBox("カンマ記号が正しく記述されていません。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case PARAM_ERR			 ' パラメータが数値でない

                MsgBox("パラメータに数値以外のデータが記述されています。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case SEG_ERR			 ' 規定数値以上の読込をした

                MsgBox("指定したセグメント数のデータがありません。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
            Case OTHER_ERR			 ' その他のエラー

                MsgBox("データの記述が正しくありません。ファイルの読み込みを中止します。", vbInformation, "MR540/580 サンプル")
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    '整数値を16bitの2進数データに変換し、文字列で返す
    '機能：変換
    '-------------------------------------------------------------------------------
    Private Function ChgStrFromInt(ByVal IntData As Integer) As String
        Dim i As Short          'カウンタ
        Dim WorkBit As Integer  '作業用変数
        Dim StrData As String   '作業用文字列格納変数

        Const RegBit As Short = 15      '作業用定数、変換するビット数

        StrData = ""
        'データをビットに分解
        For i = RegBit To 0 Step -1
            ' The masks run from 2^15 down to 2^0, so only the low 16 bits of IntData are shown. ●
            ' marks a set bit and ○ a clear one.
            WorkBit = CInt(Math.Pow(2, i))
            If IntData And WorkBit Then
                StrData = StrData & "●"
            Else
                StrData = StrData & "○"
            End If
            If i = 8 Then
                StrData = StrData & "　"
            End If
        Next i
        ChgStrFromInt = StrData
    End Function
End Class
