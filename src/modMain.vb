' Provides the program's shared helpers: a table that maps keyboard keys to the characters shown
' on screen and their spoken readings, text-to-speech output, wave-file playback, and reading and
' writing display settings in Seting.ini beside the executable. KeyValSet must run before KeyVal
' is read, because the array is Nothing until then. PlaySound and StopSound share one player
' field, so whether PlaySound starts a sound or stops one depends on whether that field is set.
' Seting_Set and Seting_Get map the same setting numbers 0 to 3 to keys in the ViewType section,
' and Seting_Get writes a default back whenever a key has no value.
Option Explicit On

Module modMain

    ''' <summary>
    ''' Display settings held for other code; nothing in this module reads or assigns them.
    ''' </summary>
    Public crMoji_Size As Integer, crMoji_Color As Integer, crPanel_Color As Integer
    Public crRoumaji As Integer
    Public ColorP() As System.Drawing.Color

    ''' <summary>
    ''' MojiMin is the FontSize default that Seting_Get writes when the key is empty; MojiMax is not
    ''' used in this module.
    ''' </summary>
    Public Const MojiMin As Integer = 50
    Public Const MojiMax As Integer = 250
    Public MenuMode As Byte
    Public MenuMainModo As Byte
    Public MenuSubModo As Byte
    Public spTxt As String

    ''' <summary>
    ''' The ANSI profile functions copy results into a caller-supplied string, so that buffer must
    ''' be allocated before the call, as Seting_Get does.
    ''' </summary>
    Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    'キー、表示文字、読み
    Public Structure KeyChara
        Dim Key As Keys
        Dim View As String
        Dim Yomi As String
    End Structure

    ''' <summary>
    ''' Stays Nothing until KeyValSet runs.
    ''' </summary>
    Public KeyVal() As KeyChara
    Public Sub KeyValSet()
        ' ReDim KeyVal(50) makes 51 elements, 0 to 50, but only 0 to 47 are filled. Elements 48 to
        ' 50 keep Key = Keys.None and Nothing strings, so a loop over the whole array meets them.
        ReDim KeyVal(50)
        ' Letters A to Z fill indexes 0 to 25, digits 1 to 9 then 0 fill 26 to 35, and punctuation
        ' keys fill 36 to 47. View is the full-width character to show and Yomi is its reading.
        KeyVal(0).Key = Keys.A
        KeyVal(0).View = "Ａ"
        KeyVal(0).Yomi = "エイ"
        KeyVal(1).Key = Keys.B
        KeyVal(1).View = "Ｂ"
        KeyVal(1).Yomi = "ビー"
        KeyVal(2).Key = Keys.C
        KeyVal(2).View = "Ｃ"
        KeyVal(2).Yomi = "シー"
        KeyVal(3).Key = Keys.D
        KeyVal(3).View = "Ｄ"
        KeyVal(3).Yomi = "デイー"
        KeyVal(4).Key = Keys.E
        KeyVal(4).View = "Ｅ"
        KeyVal(4).Yomi = "イー"
        KeyVal(5).Key = Keys.F
        KeyVal(5).View = "Ｆ"
        KeyVal(5).Yomi = "エフ"
        KeyVal(6).Key = Keys.G
        KeyVal(6).View = "Ｇ"
        KeyVal(6).Yomi = "ジー"
        KeyVal(7).Key = Keys.H
        KeyVal(7).View = "Ｈ"
        KeyVal(7).Yomi = "エッチ"
        KeyVal(8).Key = Keys.I
        KeyVal(8).View = "Ｉ"
        KeyVal(8).Yomi = "アイ"
        KeyVal(9).Key = Keys.J
        KeyVal(9).View = "Ｊ"
        KeyVal(9).Yomi = "ジェイ"
        KeyVal(10).Key = Keys.K
        KeyVal(10).View = "Ｋ"
        KeyVal(10).Yomi = "ケイ"
        KeyVal(11).Key = Keys.L
        KeyVal(11).View = "Ｌ"
        KeyVal(11).Yomi = "エル"
        KeyVal(12).Key = Keys.M
        KeyVal(12).View = "Ｍ"
        KeyVal(12).Yomi = "エム"
        KeyVal(13).Key = Keys.N
        KeyVal(13).View = "Ｎ"
        KeyVal(13).Yomi = "エヌ"
        KeyVal(14).Key = Keys.O
        KeyVal(14).View = "Ｏ"
        KeyVal(14).Yomi = "オー"
        KeyVal(15).Key = Keys.P
        KeyVal(15).View = "Ｐ"
        KeyVal(15).Yomi = "ピー"
        KeyVal(16).Key = Keys.Q
        KeyVal(16).View = "Ｑ"
        KeyVal(16).Yomi = "キュウ"
        KeyVal(17).Key = Keys.R
        KeyVal(17).View = "Ｒ"
        KeyVal(17).Yomi = "アール"
        KeyVal(18).Key = Keys.S
        KeyVal(18).View = "Ｓ"
        KeyVal(18).Yomi = "エス"
        KeyVal(19).Key = Keys.T
        KeyVal(19).View = "Ｔ"
        KeyVal(19).Yomi = "ティ"
        KeyVal(20).Key = Keys.U
        KeyVal(20).View = "Ｕ"
        KeyVal(20).Yomi = "ユー"
        KeyVal(21).Key = Keys.V
        KeyVal(21).View = "Ｖ"
        KeyVal(21).Yomi = "ブイ"
        KeyVal(22).Key = Keys.W
        KeyVal(22).View = "Ｗ"
        KeyVal(22).Yomi = "ダブル"
        KeyVal(23).Key = Keys.X
        KeyVal(23).View = "Ｘ"
        KeyVal(23).Yomi = "エックス"
        KeyVal(24).Key = Keys.Y
        KeyVal(24).View = "Ｙ"
        KeyVal(24).Yomi = "ワイ"
        KeyVal(25).Key = Keys.Z
        KeyVal(25).View = "Ｚ"
        KeyVal(25).Yomi = "ゼット"
        KeyVal(26).Key = Keys.D1
        KeyVal(26).View = "１"
        KeyVal(26).Yomi = "イチ"
        KeyVal(27).Key = Keys.D2
        KeyVal(27).View = "２"
        KeyVal(27).Yomi = "ニ"
        KeyVal(28).Key = Keys.D3
        KeyVal(28).View = "３"
        KeyVal(28).Yomi = "サン"
        KeyVal(29).Key = Keys.D4
        KeyVal(29).View = "４"
        KeyVal(29).Yomi = "ヨン"
        KeyVal(30).Key = Keys.D5
        KeyVal(30).View = "５"
        KeyVal(30).Yomi = "ゴ"
        KeyVal(31).Key = Keys.D6
        KeyVal(31).View = "６"
        KeyVal(31).Yomi = "ロク"
        KeyVal(32).Key = Keys.D7
        KeyVal(32).View = "７"
        KeyVal(32).Yomi = "ナナ"
        KeyVal(33).Key = Keys.D8
        KeyVal(33).View = "８"
        KeyVal(33).Yomi = "ハチ"
        KeyVal(34).Key = Keys.D9
        KeyVal(34).View = "９"
        KeyVal(34).Yomi = "キュー"
        KeyVal(35).Key = Keys.D0
        KeyVal(35).View = "０"
        KeyVal(35).Yomi = "ゼロ"
        ' For OEM keys the shown character comes only from this table; for example, Oemplus is
        ' shown as the full-width semicolon and Oemtilde as the at sign.
        KeyVal(36).Key = Keys.Oemcomma
        KeyVal(36).View = "，"
        KeyVal(36).Yomi = "カンマ"
        KeyVal(37).Key = Keys.OemPeriod
        KeyVal(37).View = "．"
        KeyVal(37).Yomi = "ピリオド"
        KeyVal(38).Key = Keys.OemQuestion
        KeyVal(38).View = "／"
        KeyVal(38).Yomi = "スラッシュ"
        KeyVal(39).Key = Keys.OemBackslash
        KeyVal(39).View = "＼"
        KeyVal(39).Yomi = "バックスラッシュ"
        KeyVal(40).Key = Keys.Oemplus
        KeyVal(40).View = "；"
        KeyVal(40).Yomi = "セミコロン"
        KeyVal(41).Key = Keys.OemSemicolon
        KeyVal(41).View = "："
        KeyVal(41).Yomi = "コロン"
        KeyVal(42).Key = Keys.OemCloseBrackets
        KeyVal(42).View = "］"
        KeyVal(42).Yomi = "とじかぎかっこ"
        KeyVal(43).Key = Keys.Oemtilde
        KeyVal(43).View = "＠"
        KeyVal(43).Yomi = "アットマーク"
        KeyVal(44).Key = Keys.OemOpenBrackets
        KeyVal(44).View = "［"
        KeyVal(44).Yomi = "ひらきとじかっこ"
        KeyVal(45).Key = Keys.OemMinus
        KeyVal(45).View = "－"
        KeyVal(45).Yomi = "ハイフン"
        KeyVal(46).Key = Keys.OemQuotes
        KeyVal(46).View = "＾"
        KeyVal(46).Yomi = "キャレット"
        KeyVal(47).Key = Keys.OemPipe
        KeyVal(47).View = "￥"
        KeyVal(47).Yomi = "エンマーク"
    End Sub

    ''' ****************************************************
    ''' <summary>
    ''' テキストの読み上げ
    ''' </summary>
    ''' <param name="nTxt">読み上げるテキスト</param>
    ''' <param name="SaveFlg">音声ファイルへ出力するか</param>
    ''' <param name="ftype">出力ファイル種別</param>
    Public Function Speech_Talk(ByVal nTxt As String, ByVal SaveFlg As Boolean, ByVal ftype As Byte) As Boolean
        'ファイルPATH
        Dim spVoice As New System.Speech.Synthesis.SpeechSynthesizer
        ' Lowercasing changes only the letter case of the path, which Windows file names ignore.
        Dim sPath As String = LCase(My.Application.Info.DirectoryPath)

        '音声ファイルへ出力する事が可能
        If SaveFlg Then
            If ftype = 0 Then
                spVoice.SetOutputToWaveFile(sPath & "\MySpeech.wav")
            Else
                spVoice.SetOutputToWaveFile(sPath & "\MySpeech2.wav")
            End If
        End If

        ' Speak blocks until the whole text has been spoken. An exception thrown by
        ' SetOutputToWaveFile above is outside this Try, so it reaches the caller.
        Try
            'テキストを喋る
            spVoice.Speak(nTxt)
            Speech_Talk = True
        Catch ex As Exception
            MsgBox(ex.Message)
            Speech_Talk = False
        End Try

        ' Releases the synthesizer and, when one was set, the wave file it was writing.
        spVoice.Dispose()
    End Function

    ''' <summary>
    ''' 利用可能な音声の一覧取得
    ''' </summary>
    ''' <param name="AnsTxt">音声の名前と言語の一覧</param>
    Public Function Speech_Check(ByRef AnsTxt As String) As Boolean
        ' Uses the SAPI COM voice object, not the System.Speech synthesizer used by Speech_Talk.
        Dim spVoice As New SpeechLib.SpVoice   '音声エンジンオブジェクト
        Dim spToken As SpeechLib.ISpeechObjectToken '音声トークン

        AnsTxt = ""

        '利用可能なトークンを列挙
        For Each spToken In spVoice.GetVoices("", "")
            AnsTxt = AnsTxt & spToken.GetAttribute("Name") & " " & spToken.GetAttribute("Language") & vbCrLf
        Next

        ' True only when at least one voice was listed.
        If AnsTxt <> "" Then
            Speech_Check = True
        Else
            Speech_Check = False
        End If

    End Function

    ''' <summary>
    ''' Non-Nothing means a sound was started and not yet stopped. PlaySound reads this field to
    ''' choose between playing and stopping.
    ''' </summary>
    Private player As System.Media.SoundPlayer = Nothing
    ''' ********************************************************
    ''' <summary>
    ''' waveファイルの再生
    ''' </summary>
    ''' <param name="waveFile">waveファイル</param>
    ''' <param name="playMode">再生種別</param>
    Public Function PlaySound(ByVal waveFile As String, ByVal playMode As Byte) As Boolean
        ' Any error, such as a missing file, jumps to ErrorHandler and returns False. The player may
        ' already be assigned by then, so the next call will stop it.
        On Error GoTo ErrorHandler
        Dim fstr As String

        ' PlaySound works as a toggle: with a player held, the call stops it and returns True
        ' without playing waveFile. Two calls in a row therefore start a sound and then stop it.
        If player IsNot Nothing Then
            StopSound()
            Return True
        Else
            fstr = LCase(My.Application.Info.DirectoryPath)
            ' The wave file is resolved against the application directory; a missing file raises
            ' its error in the play call below.
            player = New System.Media.SoundPlayer(fstr & "\" & waveFile)
            ' playMode 1 blocks until the sound ends, 2 repeats until StopSound, and any other
            ' value plays in the background. Even after PlaySync finishes, the player stays
            ' assigned, so the next call only stops it.
            If playMode = 1 Then
                'Load the sound and play it until it's finished.
                player.PlaySync()
            Else
                If playMode = 2 Then
                    player.PlayLooping()
                Else
                    'On a separate worker thread, load the sound and play it.
                    player.Play()
                End If
            End If
        End If
        ' Leaves before the ErrorHandler label, so the success path never reaches the False
        ' assignment.
        Return True
ErrorHandler:     'エラー
        PlaySound = False
    End Function

    ''' *******************************************************
    ''' <summary>
    ''' サウンドの停止
    ''' </summary>
    Public Sub StopSound()
        ' When no player is held this does nothing, so a second call in a row has no effect.
        If player IsNot Nothing Then
            player.Stop()
            player.Dispose()
            player = Nothing
        End If
    End Sub


    ''' *******************************************************
    ''' <summary>
    ''' 設定情報の書き込み
    ''' </summary>
    ''' <param name="nPosition">書き込み位置</param>
    ''' <param name="setStr">書き込み情報</param>
    Public Sub Seting_Set(ByVal nPosition As Byte, ByVal setStr As String)
        Dim SecStr As String, VarStr As String
        Dim winPath As String, SavePath As String

        winPath = LCase(My.Application.Info.DirectoryPath)
        SavePath = winPath & "\Seting.ini"

        '設定ファイルがない！！！！！
        If System.IO.File.Exists(SavePath) = False Then
            Exit Sub
        End If

        VarStr = ""

        SecStr = "ViewType"
        ' nPosition 0 to 3 selects FontSize, FColor, BColor or Roumaji; any other value leaves
        ' VarStr empty, and the write still goes ahead.
        Select Case nPosition
            Case 0
                VarStr = "FontSize"
            Case 1
                VarStr = "FColor"
            Case 2
                VarStr = "BColor"
            Case 3
                VarStr = "Roumaji"
        End Select
        ' The API result is ignored, so a failed write is not reported.
        WritePrivateProfileString(SecStr, VarStr, setStr, SavePath)

    End Sub

    ''' *******************************************************
    ''' <summary>
    ''' 設定情報の読み込み
    ''' </summary>
    ''' <param name="nPosition">読み込み位置</param>
    Public Function Seting_Get(ByVal nPosition As Byte) As String
        Dim RetStr As String, nValue As String, SecStr As String, VarStr As String
        Dim winPath As String, SavePath As String

        winPath = LCase(My.Application.Info.DirectoryPath)
        SavePath = winPath & "\Seting.ini"

        '設定ファイルがない！！！！！
        If System.IO.File.Exists(SavePath) = False Then
            Seting_Get = ""
        End If

        ' A 1024-space buffer receives the value followed by a null character; its length is
        ' passed as nSize.
        RetStr = New String(" "c, 1024)
        VarStr = ""

        SecStr = "ViewType"
        Select Case nPosition
            Case 0
                VarStr = "FontSize"
            Case 1
                VarStr = "FColor"
            Case 2
                VarStr = "BColor"
            Case 3
                VarStr = "Roumaji"
        End Select

        GetPrivateProfileString(SecStr, VarStr, "", RetStr, RetStr.Length, SavePath)
        ' Keeps the text before the first null and trims it; a stored "120" arrives as "120", a
        ' null, then spaces, and becomes "120".
        nValue = Trim(RetStr.Substring(0, RetStr.IndexOf(ControlChars.NullChar)))

        If nValue = "" Then Seting_Get = ""
        ' An empty value, whether the key is absent or the file is missing, gets a default:
        ' FontSize 50 (MojiMin), FColor "2", BColor "0", Roumaji "0". The default is written back
        ' so the key holds a value on the next read.
        If nValue = "" Then
            Select Case nPosition
                Case 0
                    nValue = MojiMin.ToString
                Case 1
                    nValue = "2"
                Case 2
                    nValue = "0"
                Case 3
                    nValue = "0"
            End Select

            '設定情報の書き込み
            WritePrivateProfileString(SecStr, VarStr, nValue, SavePath)
        End If

        ' Returns either the stored value or the default just written, so settings 0 to 3 never
        ' return an empty string.
        Return nValue
    End Function


End Module
