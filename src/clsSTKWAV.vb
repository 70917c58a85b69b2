' Turns the text set through WORD into speech, either with one of eight native synthesis DLLs
' chosen by VOICE or, for the SAPI voice, through a clsSAPI object, and can gather the spoken
' clips into one WAV file. For DLL voices, PLAY stops earlier playback and SYNTHE copies the
' native wave into bytWAV. SetSPEED and SetVOLUME then adjust it, and MAKE appends its samples to
' bytREC while recording. The wave is then written to a temp file that MCI plays under this
' instance's alias. Setting RECORD to True starts bytREC with a fresh header, and SAVE fills its
' size fields and writes it to PATH.
Imports System.Runtime.InteropServices
Public Class clsSTKWAV

    'フィールド**********************************************************************************   
    Private objSAP As clsSAPI
    ''' <summary>
    ''' Also decides which DLL pair SYNTHE and CLEAR call, and whether the control methods go to
    ''' objSAP instead of MCI.
    ''' </summary>
    Private lngVIC As enmVIC = SofTalk.clsSTKWAV.enmVIC.女性1    '声質
    Private strDIR As String = ""                               'DIR文字列
    Private strDRV As String = ""                               'DRV文字列
    Private strWRD As String = ""                               '読み取りデータ
    ''' <summary>
    ''' Built in New as the dll folder plus the alias, so it has no extension and is rewritten on
    ''' every DLL-voice PLAY.
    ''' </summary>
    Private strTMP As String = ""                               'テンプファイルPASS
    Private strPTH As String = ""                               '保存ファイルPASS
    ''' <summary>
    ''' Environment.TickCount at construction, as text; it names both the MCI device and the temp
    ''' file.
    ''' </summary>
    Private strALS As String = ""                               'MCIエイリアス名
    ''' <summary>
    ''' Compared with enmWAV.DEF_VOLUME (20) in SetVOLUME, where 20 leaves the samples unchanged.
    ''' </summary>
    Private intVOL As Integer = 0                               '音量
    Private intOUT As Integer = 0                               'WAVファイル数
    ''' <summary>
    ''' Kept in 1..300 by SPEED; values under enmWAV.MIN_SPEED are produced by rewriting the header
    ''' rate in SetSPEED, not by the DLL.
    ''' </summary>
    Private shtSPD As Short = 0                                 '速度
    ''' <summary>
    ''' Growing file image: a 44-byte header followed by every clip and pause MAKE appends; SAVE
    ''' fills its size fields.
    ''' </summary>
    Private bytREC() As Byte                                    'WAV記録データ
    ''' <summary>
    ''' The latest synthesized wave with its own header; replaced by SYNTHE and cut down by CLEAR.
    ''' </summary>
    Private bytWAV() As Byte                                    'WAV録音データ
    ''' <summary>
    ''' Gates MAKE and the DLL-voice branch of SAVE; SAVE sets it back to False.
    ''' </summary>
    Private bolREC As Boolean = False                           'TRUE:記録  /  FALSE:記録停止中
    ''' <summary>
    ''' Set only after playback really started and cleared by CANCEL, so the control methods do
    ''' nothing while it is False.
    ''' </summary>
    Private bolPLY As Boolean = False                           ''TRUE:PLAYのみ  /  FALSE:PLAYせず  

    'SAPIリスト取得
    Public Function SAPI_LIST() As ArrayList
        SAPI_LIST = objSAP.List
    End Function

    'プロパティ**********************************************************************************
    '記録
    Public WriteOnly Property RECORD() As Boolean
        Set(ByVal OnOff As Boolean)

            ' Both sides are switched, because SAVE hands SAPI voices to objSAP while DLL voices
            ' are saved from bytREC.
            bolREC = OnOff
            objSAP.RECORD() = OnOff

            'WAV記録ヘッダ生成
            If bolREC = True Then

                ' Indices 0..43 form the header. Bytes not set stay zero from ReDim, which
                ' supplies the high bytes of the little-endian fields and leaves the sizes at
                ' offsets 4 and 40 for SAVE. Example: 8000 is &H1F40, stored as 40 1F 00 00, and
                ' the byte rate is 8000 samples × 2 bytes = 16000.
                ReDim bytREC(43)

                'チャンクID
                bytREC(0) = &H52  '"R"
                bytREC(1) = &H49  '"I"
                bytREC(2) = &H46  '"F"
                bytREC(3) = &H46  '"F"

                'フォーマット
                bytREC(8) = &H57  '"W"
                bytREC(9) = &H41  '"A"
                bytREC(10) = &H56  '"V"
                bytREC(11) = &H45  '"E"

                'サブチャンクID
                bytREC(12) = &H66  '"f"
                bytREC(13) = &H6D  '"m"
                bytREC(14) = &H74  '"t"
                bytREC(15) = &H20  '" "

                'サブチャンクサイズ
                bytREC(16) = &H10  '"リニアPCM"

                'フォーマットID
                bytREC(20) = &H1     'リニアPCM

                'チャンネル数
                bytREC(22) = &H1     'モノラル

                'サンプリングレート
                bytREC(24) = &H40
                bytREC(25) = &H1F    '8000
                bytREC(26) = &H0
                bytREC(27) = &H0

                'データ速度
                bytREC(28) = &H80
                bytREC(29) = &H3E    '16000
                bytREC(30) = &H0
                bytREC(31) = &H0

                'ブロックサイズ
                bytREC(32) = &H2     'チャンネル数 * データ長(byte)

                'サンプリングサイズ
                bytREC(34) = &H10    '量子化ビット数

                'データ開始ID
                bytREC(36) = &H64  '"d"
                bytREC(37) = &H61  '"a"
                bytREC(38) = &H74  '"t"
                bytREC(39) = &H61  '"a"

                'デフォルト
            Else
                ' Outside recording only a blank buffer is kept; setting RECORD to True rebuilds
                ' the header anyway.
                ReDim bytREC(44)
            End If

        End Set
    End Property
    '保存パス設定
    Public WriteOnly Property PATH() As String
        Set(ByVal strVAL As String)
            strPTH = strVAL
        End Set
    End Property

    'ボイス
    Public Property VOICE() As enmVIC
        Get
            VOICE = lngVIC
        End Get
        Set(ByVal VALUE As enmVIC)
            ' CANCEL branches on lngVIC, so it has to run while the old voice is still set; it
            ' runs only when the current voice is not 女性1 and the new value differs.
            If lngVIC <> clsSTKWAV.enmVIC.女性1 And lngVIC <> VALUE Then
                Call CANCEL()
            End If
            lngVIC = VALUE
        End Set
    End Property

    'SAPI用ボイス設定 
    Public WriteOnly Property SAPI_VOICE() As Integer
        Set(ByVal VALUE As Integer)
            ' Passed straight to objSAP; it matters only while VOICE is SAPI, since only that
            ' voice is routed there.
            objSAP.VOICE = VALUE
        End Set
    End Property

    '音量
    Public Property VOLUME() As Integer
        Get
            VOLUME = intVOL
        End Get
        Set(ByVal intVALUE As Integer)
            intVOL = intVALUE
        End Set
    End Property

    '速度
    Public Property SPEED() As Short
        Get
            SPEED = shtSPD
        End Get
        Set(ByVal VALUE As Short)
            ' Example: 0 becomes 1, 500 becomes 300, and 120 is kept.
            Select Case VALUE
                Case Is < 1
                    shtSPD = 1
                Case Is > 300
                    shtSPD = 300
                Case Else
                    shtSPD = VALUE
            End Select
        End Set
    End Property

    '読み取り
    Public WriteOnly Property WORD() As String
        Set(ByVal strVALUE As String)
            strWRD = strVALUE
        End Set
    End Property


    '再生中チェック
    Public Function IsPlay() As Boolean

        Dim strBUF As String = ""

        IsPlay = False

        ' With nothing started, or after CANCEL, the answer is False without asking MCI or SAPI.
        If bolPLY = False Then Exit Function

        '読み上げ中確認
        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            IsPlay = objSAP.IsPlay
        Else
            ' Fifteen spaces give MCI room for the mode word. Only a reply starting with STOPPED,
            ' in any letter case, means idle, so a paused device still counts as playing.
            strBUF = Space(15)
            Call MciSEND("status " & strALS & " mode", strBUF)
            IsPlay = Not (UCase(Left(strBUF, 7)) = "STOPPED")
        End If

    End Function

    '標準化
    Private Sub SetRATE()

        Dim bytBUF() As Byte
        Dim i As Integer, j As Integer

        ReDim Preserve bytBUF((UBound(bytWAV) - 44 + 1) * 2 * 5.5125 + 44)

        bytREC(22) = &H2         'チャンネル数
        bytWAV(22) = &H2         'チャンネル数

        bytWAV(24) = &HAC         'サンプリングレート
        bytWAV(25) = &H44         'サンプリングレート
        bytREC(28) = &HB1         'サンプリングレート
        bytREC(29) = &H10

        bytREC(30) = &H0
        bytREC(31) = &H2

        j = 44
        For i = 0 To 43
            bytBUF(i) = bytWAV(i)
        Next i

        For i = 44 To UBound(bytWAV) Step 2

            bytBUF(j + 0) = bytWAV(i)
            bytBUF(j + 1) = bytWAV(i + 1)
            bytBUF(j + 2) = bytWAV(i)
            bytBUF(j + 3) = bytWAV(i + 1)
            bytBUF(j + 4) = bytWAV(i)
            bytBUF(j + 5) = bytWAV(i + 1)
            bytBUF(j + 6) = bytWAV(i)
            bytBUF(j + 7) = bytWAV(i + 1)
            bytBUF(j + 8) = bytWAV(i)
            bytBUF(j + 9) = bytWAV(i + 1)
            bytBUF(j + 10) = bytWAV(i)
            bytBUF(j + 11) = bytWAV(i + 1)
            bytBUF(j + 12) = bytWAV(i)
            bytBUF(j + 13) = bytWAV(i + 1)
            bytBUF(j + 14) = bytWAV(i)
            bytBUF(j + 15) = bytWAV(i + 1)
            bytBUF(j + 16) = bytWAV(i)
            bytBUF(j + 17) = bytWAV(i + 1)
            bytBUF(j + 18) = bytWAV(i)
            bytBUF(j + 19) = bytWAV(i + 1)
            j = j + 20

        Next i

        bytWAV = bytBUF

    End Sub

    'スピード処理
    Private Sub SetSPEED()

        Dim bytBUF() As Byte
        Dim i As Integer = 0
        Dim lngBUF As Long = 0

        ' Speeds of 50 and above were already applied by the DLL in SYNTHE; only slower speeds
        ' reach the header change below.
        If shtSPD >= enmWAV.MIN_SPEED Then Exit Sub

        lngBUF = BitConverter.ToInt32(bytWAV, enmWAV.SMP_POS)
        ' The same samples played at a lower rate sound slower: at speed 25 a rate of 8000 becomes
        ' 8000 × 25 / 50 = 4000. The division is floating point and is rounded back to Long.
        lngBUF = lngBUF * shtSPD / enmWAV.MIN_SPEED

        ' GetBytes on a Long yields 8 bytes; the low 4, little-endian, fill the 32-bit field.
        bytBUF = BitConverter.GetBytes(lngBUF)
        bytWAV(enmWAV.SMP_POS) = bytBUF(0)
        bytWAV(enmWAV.SMP_POS + 1) = bytBUF(1)
        bytWAV(enmWAV.SMP_POS + 2) = bytBUF(2)
        bytWAV(enmWAV.SMP_POS + 3) = bytBUF(3)

        ' Byte rate is sample rate × 2, matching the 2-byte block of 16-bit mono in the RECORD
        ' header.
        lngBUF = lngBUF * 2
        bytBUF = BitConverter.GetBytes(lngBUF)
        bytWAV(enmWAV.SPD_POS) = bytBUF(0)
        bytWAV(enmWAV.SPD_POS + 1) = bytBUF(1)
        bytWAV(enmWAV.SPD_POS + 2) = bytBUF(2)
        bytWAV(enmWAV.SPD_POS + 3) = bytBUF(3)

        ' The recording header gets the same rate so the saved file plays at the slowed pace too.
        For i = enmWAV.SMP_POS To enmWAV.SMP_POS + 3
            bytREC(i) = bytWAV(i)
        Next i

        For i = enmWAV.SPD_POS To enmWAV.SPD_POS + 3
            bytREC(i) = bytWAV(i)
        Next i

    End Sub

    'ボリューム処理
    Private Sub SetVOLUME()

        Dim bytBUF() As Byte
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim shtBUF As Short = 0

        ' At the default volume the samples are left exactly as the DLL produced them.
        If intVOL = enmWAV.DEF_VOLUME Then Exit Sub

        ' Walks 16-bit samples; stopping at Length - 2 keeps i + 1 inside the array.
        For i = enmWAV.DAT_POS To bytWAV.Length - 2 Step 2

            shtBUF = BitConverter.ToInt16(bytWAV, i)
            ' Scaled in Integer so results outside Short can be clamped: volume 40 turns sample
            ' 20000 into 40000, which becomes 32767.
            j = shtBUF * intVOL / enmWAV.DEF_VOLUME
            Select Case j
                Case Is < Short.MinValue
                    shtBUF = Short.MinValue
                Case Is > Short.MaxValue
                    shtBUF = Short.MaxValue
                Case Else
                    shtBUF = CShort(j)
            End Select

            bytBUF = BitConverter.GetBytes(shtBUF)
            bytWAV(i + 0) = bytBUF(0)
            bytWAV(i + 1) = bytBUF(1)

        Next i

    End Sub

    'データ長を返す -----------------------------------------------------------------------------
    Private Function DATA_SIZE(ByVal bytBUF() As Byte) As Long
        ' Bytes after the 44-byte header; for bytREC this is the total of every appended clip and
        ' pause.
        DATA_SIZE = bytBUF.Length - enmWAV.DAT_POS
    End Function

    ''DLL参照**********************************************************************************
    'WAV合成
    Private Declare Function Synthe_F1 Lib "f1\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    ''' <summary>
    ''' Each voice lives in its own folder with the same export names; these relative paths are
    ''' looked up from the directory Dir移動 makes current.
    ''' </summary>
    Private Declare Function Synthe_F2 Lib "f2\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_M1 Lib "m1\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_M2 Lib "m2\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_R1 Lib "r1\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_IMD1 Lib "imd1\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_DVD Lib "dvd\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr
    Private Declare Function Synthe_JGR Lib "jgr\AquesTalk.dll" Alias "AquesTalk_Synthe" (<MarshalAs(UnmanagedType.LPStr)> ByVal koe As String, ByVal iSpeed As Short, ByRef size As Integer) As IntPtr

    'WAVファイル破棄
    Private Declare Sub FreeWave_F1 Lib "f1\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    ''' <summary>
    ''' A buffer is freed through the same voice's DLL that returned it, so CLEAR chooses by lngVIC
    ''' and lngVIC must not change between SYNTHE and CLEAR.
    ''' </summary>
    Private Declare Sub FreeWave_F2 Lib "f2\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_M1 Lib "m1\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_M2 Lib "m2\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_R1 Lib "r1\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_IMD1 Lib "imd1\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_DVD Lib "dvd\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)
    Private Declare Sub FreeWave_JGR Lib "jgr\AquesTalk.dll" Alias "AquesTalk_FreeWave" (ByVal ptrADR As IntPtr)

    'WAVファイル合成
    Private Function SYNTHE(ByRef ptrPOS As IntPtr) As Boolean

        Dim lngSIZ As Integer = 0
        ' Shadows the field: Me.shtSPD is the requested speed, this local is what the DLL
        ' receives.
        Dim shtSPD As Short

        SYNTHE = False
        '行移動
        Call Dir移動()

        ' The DLL never gets less than 50; slower requests are stretched later by SetSPEED.
        ' Example: speed 30 is synthesized at 50.
        If Me.shtSPD < enmWAV.MIN_SPEED Then
            shtSPD = enmWAV.MIN_SPEED
        Else
            shtSPD = Me.shtSPD
        End If

        'WAVファイル合成
        Select Case lngVIC
            Case enmVIC.女性1
                ' SAPI has no case here because PLAY returns before calling SYNTHE for it.
                ptrPOS = Synthe_F1(strWRD, shtSPD, lngSIZ)
            Case enmVIC.女性2
                ptrPOS = Synthe_F2(strWRD, shtSPD, lngSIZ)
            Case enmVIC.男性1
                ptrPOS = Synthe_M1(strWRD, shtSPD, lngSIZ)
            Case enmVIC.男性2
                ptrPOS = Synthe_M2(strWRD, shtSPD, lngSIZ)
            Case enmVIC.ロボット1
                ptrPOS = Synthe_R1(strWRD, shtSPD, lngSIZ)
            Case enmVIC.中性
                ptrPOS = Synthe_IMD1(strWRD, shtSPD, lngSIZ)
            Case enmVIC.機械
                ptrPOS = Synthe_DVD(strWRD, shtSPD, lngSIZ)
            Case enmVIC.特殊
                ptrPOS = Synthe_JGR(strWRD, shtSPD, lngSIZ)
        End Select

        ' A zero pointer means synthesis failed and nothing was allocated to free.
        If ptrPOS = 0 Then Exit Function

        ReDim bytWAV(lngSIZ - 1)
        ' The wave is copied into managed memory, but the native buffer still has to be released
        ' by CLEAR afterwards.
        System.Runtime.InteropServices.Marshal.Copy(ptrPOS, bytWAV, 0, lngSIZ)

        SYNTHE = True

    End Function

    'WAVファイル破棄**********************************************************************************
    Private Sub CLEAR(ByRef ptrPOS As IntPtr)

        '行移動
        Call Dir移動()

        'WAVファイル破棄
        Select Case lngVIC
            Case enmVIC.女性1
                Call FreeWave_F1(ptrPOS)
            Case enmVIC.女性2
                Call FreeWave_F2(ptrPOS)
            Case enmVIC.男性1
                Call FreeWave_M1(ptrPOS)
            Case enmVIC.男性2
                Call FreeWave_M2(ptrPOS)
            Case enmVIC.ロボット1
                Call FreeWave_R1(ptrPOS)
            Case enmVIC.中性
                Call FreeWave_IMD1(ptrPOS)
            Case enmVIC.機械
                Call FreeWave_DVD(ptrPOS)
            Case enmVIC.特殊
                Call FreeWave_JGR(ptrPOS)
        End Select

        ' Shrunk to one byte, so the wave is gone once the native buffer is freed.
        ReDim bytWAV(0)

    End Sub

    'WAVファイル生成
    Private Function MAKE() As Boolean
        Dim intIDX As Long = 0
        Dim intRAT As Long = 0
        Dim lngDAT As Long = 0
        Dim lngREC As Long = 0

        MAKE = False

        '録音中出ない場合は終了
        If bolREC = False Then Exit Function

        '無音 *********************************************************************
        Select Case Right(strWRD, 1)
            ' The pause after a clip depends on the final character of the text: at 16000 bytes
            ' per second, 6400 zero bytes last 0.4 s, 4800 last 0.3 s, 3200 last 0.2 s and 800
            ' last 0.05 s.
            Case "？", "。"
                intRAT = 6400
            Case "、", "/"
                intRAT = 4800
            Case ","
                intRAT = 3200
            Case Else
                intRAT = 800
        End Select

        'サイズ取得
        lngDAT = DATA_SIZE(bytWAV)
        lngREC = bytREC.Length
        ' ReDim Preserve keeps the existing bytes and zero-fills the new ones, which forms the
        ' silence. Example: a 44-byte header plus a 1044-byte clip ending in 。 gives an upper
        ' bound of 44 + 1000 + 6400 - 1 = 7443.
        ReDim Preserve bytREC(lngDAT + lngREC - 1 + intRAT)

        '無音で加工 *************************************************************
        'データ部分のみコピー
        For intIDX = enmWAV.DAT_POS To bytWAV.Length - 1
            ' The clip's own header is skipped; its samples land right after the previous end of
            ' bytREC, at 44..1043 in that example.
            bytREC(lngREC + intIDX - enmWAV.DAT_POS) = bytWAV(intIDX)
        Next intIDX

        MAKE = True

    End Function

    'パブリック処理**********************************************************************************
    Public Function PLAY() As Long

        Dim ptrPOS As IntPtr

        '読み上げ文章が空ならば
        If strWRD = "" Then PLAY = 101 : Exit Function

        ' Returns 101 for empty text, 201 when earlier playback could not be stopped, 301 when
        ' synthesis fails, and 0 otherwise. CANCEL also closes the MCI alias, which has to be
        ' closed before open below can use it again.
        If CANCEL() = False Then PLAY = 201 : Exit Function

        'SAPIは直接読み込み
        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            ' For SAPI, bolPLY takes whatever objSAP.PLAY reports.
            bolPLY = objSAP.PLAY(strWRD, shtSPD, intVOL)
            Exit Function
        End If

        'WAVファイル生成
        If SYNTHE(ptrPOS) = False Then PLAY = 301 : Exit Function
        ' Both adjustments finish before MAKE copies the samples and before the temp file is
        ' written, so playback and recording get the same result.
        SetSPEED()
        SetVOLUME()
        Call MAKE()

        '同じ名前のテンプファイルが残っていればそれを削除
        Call ファイル削除(strTMP)
        ' Written before CLEAR, which empties bytWAV.
        Call バイナリ書込(strTMP, bytWAV, 0)

        'WAVファイル破棄
        Call CLEAR(ptrPOS)

        'WAVファイルの再生
        If MciSEND("open """ & strTMP & """ type waveaudio alias " & strALS) Then
            ' bolPLY becomes True only when open succeeded; the alias stays open until CANCEL
            ' closes it.
            MciSEND("play " & strALS)
            bolPLY = True
        End If

    End Function

    '一時停止
    Public Function PAUSE() As Boolean

        ' With nothing playing there is nothing to pause, which counts as success.
        If bolPLY = False Then PAUSE = True : Exit Function

        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            Call objSAP.PAUSE()
            PAUSE = True : Exit Function
        End If

        PAUSE = MciSEND("pause " & strALS)

    End Function

    '再起動
    Public Function RESTART() As Boolean

        ' Resumes what PAUSE held; like PAUSE, it reports success when nothing is playing.
        If bolPLY = False Then RESTART = True : Exit Function

        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            Call objSAP.RESTART()
            RESTART = True : Exit Function
        End If

        RESTART = MciSEND("resume " & strALS)

    End Function

    '停止
    Public Function CANCEL() As Boolean
        Dim bolBUF(1) As Boolean '停止、クローズの順で

        CANCEL = False
        bolBUF(0) = False
        bolBUF(1) = False

        ' Being idle already counts as success, which lets the first PLAY proceed.
        If bolPLY = False Then CANCEL = True : Exit Function

        ' Cleared before stopping, so the instance treats playback as over even if MCI reports an
        ' error.
        bolPLY = False

        'SAPIは直接停止
        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            Call objSAP.CANCEL()
            CANCEL = True : Exit Function
        End If

        'WAVファイルの停止
        bolBUF(0) = MciSEND("stop " & strALS)
        ' Close releases the alias and the temp file so the next PLAY can delete, rewrite and
        ' reopen them; the result is True only if both stop and close succeed.
        bolBUF(1) = MciSEND("close " & strALS)

        CANCEL = bolBUF(0) And bolBUF(1)

    End Function

    'WAVファイルセーブ
    Public Sub SAVE()

        Dim bytBUF() As Byte
        Dim i As Integer = 0
        Dim lngDAT As Integer = 0

        'SAPIは直接セーブ 
        If lngVIC = clsSTKWAV.enmVIC.SAPI Then
            ' For SAPI the file is written by objSAP with the current speed and volume, without
            ' checking bolREC or PATH.
            Call objSAP.SAVE(strPTH, shtSPD, intVOL)
            Exit Sub
        End If

        '録音中出ない場合は終了
        If bolREC = False Then Exit Sub
        '出力ファイルPATHチェック**********************************************************************************
        If strPTH = "" Then Exit Sub
        ' Recording ends here, so later PLAY calls stop appending until RECORD is set to True
        ' again.
        bolREC = False

        'サイズ取得 **********************************************************************************
        'ファイルサイズ(WAV情報＋波形データ(byte))
        lngDAT = bytREC.Length - 8
        ' The RIFF size counts everything after the first 8 bytes: a 7444-byte buffer stores 7436
        ' at offset 4, and DATA_SIZE then stores 7400 at offset 40.
        bytBUF = BitConverter.GetBytes(lngDAT)
        For i = 0 To 3
            bytREC(i + enmWAV.SIZ_POS) = bytBUF(i)
        Next i

        'データ総数(波形データ(byte))
        lngDAT = DATA_SIZE(bytREC)
        bytBUF = BitConverter.GetBytes(lngDAT)
        For i = 0 To 3
            bytREC(i + enmWAV.LEN_POS) = bytBUF(i)
        Next i

        Call ファイル削除(strPTH)
        Call バイナリ書込(strPTH, bytREC, 0)
        ' Reset after writing, so a recording is saved only once.
        ReDim bytREC(0)

    End Sub

    '行移動*******************************************************************************
    Private Sub Dir移動()
        ' The DLLs are loaded from relative Lib paths on their first call, so the dll folder is
        ' made current before each synthesis or free. ChDrive comes first because ChDir does not
        ' change the current drive.
        ChDrive(strDRV)
        ChDir(strDIR)
    End Sub

    'MCIコマンド送信
    Private Overloads Function MciSEND(ByVal strCMD As String, Optional ByVal strBUF As String = "") As Object
        Dim intRET As Integer = 0

        ' Without a reply buffer, a null buffer and length 0 are passed.
        If strBUF = "" Then
            intRET = mciSendString(strCMD, Nothing, 0, IntPtr.Zero)
        Else
            intRET = mciSendString(strCMD, strBUF, strBUF.Length, IntPtr.Zero)
        End If

        ' True means mciSendString returned 0; callers use the value as a Boolean.
        Return (intRET = 0)

    End Function

    'MCI
    <DllImport("winmm.dll", EntryPoint:="mciSendString", CharSet:=CharSet.Unicode)> _
    Private Overloads Shared Function mciSendString(ByVal command As String, ByVal buffer As String, ByVal bufferSize As Integer, ByRef hwndCallback As IntPtr) As Integer
    End Function


#Region "列挙"
    'ボイス
    Public Enum enmVIC
        女性1
        女性2
        男性1
        男性2
        ロボット1
        中性
        機械
        特殊
        ''' <summary>
        ''' No DLL pair exists for SAPI; the public methods route it to objSAP instead.
        ''' </summary>
        SAPI
    End Enum
    'WAV
    Public Enum enmWAV
        ''' <summary>
        ''' Volume at which SetVOLUME leaves the samples unchanged.
        ''' </summary>
        DEF_VOLUME = 20
        ''' <summary>
        ''' Lowest speed given to the DLL; slower speeds are handled by SetSPEED.
        ''' </summary>
        MIN_SPEED = 50
        ''' <summary>
        ''' Byte offsets in the 44-byte WAV header: channels, sample rate, byte rate, start of
        ''' samples, data size and RIFF size.
        ''' </summary>
        CNL_POS = 22
        SMP_POS = 24
        SPD_POS = 28
        DAT_POS = 44
        LEN_POS = 40
        SIZ_POS = 4
    End Enum

#End Region

    '初期化
    Public Sub New()
        ' Volume 20 means no scaling, and speed 100 lies in the range the DLL receives directly.
        intVOL = enmWAV.DEF_VOLUME
        shtSPD = 100
        strDIR = strパス & "\dll\"
        ' Keeps everything up to the first backslash: for a folder C:\app\dll\ the drive string is
        ' C:\.
        strDRV = Mid(strDIR, 1, InStr(strDIR, "\"))
        ' The number becomes text on assignment and serves as the MCI alias.
        strALS = Environment.TickCount
        strTMP = strDIR & strALS
        ReDim bytREC(44)
        objSAP = New clsSAPI
    End Sub

End Class
