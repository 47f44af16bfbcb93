''' <summary>
''' 練習画面。MenuMainModo が練習の種類（0 ホームポジション … 6 短文）、MenuSubModo がサブメニューで
''' 選ばれた項目の番号。問題はキーの列で、KeyVal の View を並べて持つ。
''' </summary>
Public Class frmData
    ''' <summary>
    ''' MainName is indexed by MenuMainModo, FingerName by MenuSubModo in the finger drills (0 to
    ''' 3), and ModeName by nMode, so each array's order must match those numbers.
    ''' </summary>
    Private ReadOnly MainName() As String = {"ホームポジション", "左手", "右手", "両手", "ひらがな", "単語", "短文"}
    Private ReadOnly FingerName() As String = {"人差し指", "中指", "薬指", "小指"}
    Private ReadOnly ModeName() As String = {"確認練習", "連続練習", "腕試し"}

    '指ごとのキー（JISキーボード）、左手、右手の順に、人差し指、中指、薬指、小指
    Private ReadOnly FingerKey(,) As String = {{"４５ＲＴＦＧＶＢ", "３ＥＤＣ", "２ＷＳＸ", "１ＱＡＺ"},
                                               {"６７ＹＵＨＪＮＭ", "８ＩＫ，", "９ＯＬ．", "０Ｐ；／－＾￥＠［：］＼"}}

    'ひらがな、単語、短文の問題と、そのローマ字
    Private ReadOnly Kana() As String = {"あ", "い", "う", "え", "お", "か", "き", "く", "け", "こ", "さ", "し", "す", "せ", "そ",
        "た", "ち", "つ", "て", "と", "な", "に", "ぬ", "ね", "の", "は", "ひ", "ふ", "へ", "ほ", "ま", "み", "む", "め", "も",
        "や", "ゆ", "よ", "ら", "り", "る", "れ", "ろ", "わ", "を", "ん"}
    ''' <summary>
    ''' KanaRoumaji is matched to Kana by index, as are TangoRoumaji to Tango and TanbunRoumaji to
    ''' Tanbun; adding a question means adding its romaji at the same position.
    ''' </summary>
    Private ReadOnly KanaRoumaji() As String = {"a", "i", "u", "e", "o", "ka", "ki", "ku", "ke", "ko", "sa", "shi", "su", "se", "so",
        "ta", "chi", "tsu", "te", "to", "na", "ni", "nu", "ne", "no", "ha", "hi", "fu", "he", "ho", "ma", "mi", "mu", "me", "mo",
        "ya", "yu", "yo", "ra", "ri", "ru", "re", "ro", "wa", "wo", "nn"}
    Private ReadOnly Tango() As String = {"さくら", "いぬ", "ねこ", "やま", "うみ", "そら", "はな", "くるま", "つくえ", "めがね"}
    Private ReadOnly TangoRoumaji() As String = {"sakura", "inu", "neko", "yama", "umi", "sora", "hana", "kuruma", "tsukue", "megane"}
    Private ReadOnly Tanbun() As String = {"そらはあおい。", "ねこがなく。", "やまにのぼる。", "うみでおよぐ。", "はながさいた。"}
    Private ReadOnly TanbunRoumaji() As String = {"sorahaaoi.", "nekoganaku.", "yamaninoboru.", "umideoyogu.", "hanagasaita."}

    ''' <summary>
    ''' QuesText and QuesKey are parallel: QuesKey(n) holds the full-width characters to type for
    ''' QuesText(n), one KeyVal View per character.
    ''' </summary>
    Dim QuesText() As String    '問題の表示
    Dim QuesKey() As String     '問題を打つキー（KeyVal の View を並べたもの）
    Dim nMode As Byte           '0は、確認練習、1は、連続練習、2は、腕試し
    Dim nQues As Integer        '出題中の問題
    Dim nKey As Integer         '出題中の問題で次に打つキーの位置
    Dim bMiss As Boolean        '出題中の問題でキーを間違えたか
    ''' <summary>
    ''' nCnt is raised in QuesSet for every question shown, and nOK only for questions finished
    ''' without a miss; SeisekiSet saves both.
    ''' </summary>
    Dim nCnt, nOK As Integer    '腕試しの出題数と正解数

    Private Sub frmData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sKeys As String = ""
        Dim sTmp As String
        Dim i As Integer

        KeyValSet()
        Randomize()

        'サブメニューの項目から練習の方法を決める（左手と右手の0から3は指の練習で、連続練習と同じ）
        Select Case MenuMainModo
            Case 1, 2
                ' Hand menus use items 0 to 3 for single fingers and item 4 for all fingers, all
                ' as continuous practice; only item 5 is the trial.
                nMode = If(MenuSubModo = 5, 2, 1)
            Case 5, 6
                ' The word and sentence submenus start with 確認練習 and 腕試し, so item 0 gives mode 0
                ' and item 1 gives mode 2.
                nMode = MenuSubModo * 2
            Case Else
                nMode = MenuSubModo
        End Select
        sTmp = "　" & MainName(MenuMainModo) & "の練習、"
        ' Single-finger items name the finger instead of the mode, since ModeName(1) would say
        ' only 連続練習.
        If (MenuMainModo = 1 Or MenuMainModo = 2) And MenuSubModo < 4 Then
            sTmp = sTmp & FingerName(MenuSubModo) & "の練習です。"
        Else
            sTmp = sTmp & ModeName(nMode) & "です。"
        End If

        '問題の用意
        Select Case MenuMainModo
            Case 0
                sKeys = "ＡＳＤＦＪＫＬ；"
            Case 1, 2
                For i = 0 To 3
                    ' Item i (0 to 3) adds just that finger's keys, while items 4 and 5 add all
                    ' four fingers; for example, the left hand with item 1 gives "３ＥＤＣ", from row
                    ' MenuMainModo - 1 = 0.
                    If MenuSubModo = i Or MenuSubModo > 3 Then sKeys = sKeys & FingerKey(MenuMainModo - 1, i)
                Next
            Case 3
                ' Both-hands practice uses the views of all 48 KeyVal keys.
                For i = 0 To 47
                    sKeys = sKeys & KeyVal(i).View
                Next
            Case Else
                ' Modes 4, 5 and 6 pick the kana, word and sentence arrays; adding &HFEE0 moves
                ' ASCII into the full-width block, so "ka" becomes "ＫＡ" and "." becomes "．".
                QuesText = {Kana, Tango, Tanbun}(MenuMainModo - 4)
                ' ローマ字を全角にすると、KeyVal の View と同じ文字になる
                QuesKey = {KanaRoumaji, TangoRoumaji, TanbunRoumaji}(MenuMainModo - 4).Select(
                    Function(r) New String(r.ToUpper.Select(Function(c) ChrW(AscW(c) + &HFEE0)).ToArray)).ToArray
        End Select
        If sKeys <> "" Then
            ' Key drills make each character its own question, so the question text is also the
            ' key to type.
            QuesText = sKeys.Select(Function(c) c.ToString).ToArray
            QuesKey = QuesText
            sTmp = sTmp & vbCrLf & "　キーは、" & sKeys & "です。"
        Else
            sTmp = sTmp & vbCrLf & "　ひらがなをローマ字で打ちます。"
        End If
        ' The count of 10 must match the nCnt = 10 check in the key handler that ends the trial.
        If nMode = 2 Then sTmp = sTmp & vbCrLf & "　問題は" & 10 & "問です。"
        lblTitle.Text = sTmp & vbCrLf & "　エスケープでメニューに戻ります。"

        lblData.Font = New Font("MSゴシック", crMoji_Size)
        lblData.ForeColor = ColorP(crMoji_Color)
        lblData.BackColor = ColorP(crPanel_Color)
        ' Starting at -1 makes the first QuesSet in check practice compute (-1 + 1) Mod Length =
        ' 0, the first item.
        nQues = -1
    End Sub

    ''' <summary>
    ''' フォームが表示されてから、説明と最初の問題を読み上げる
    ''' </summary>
    Private Sub frmData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' QuesSet must run before QuesYomi, which reads nQues.
        QuesSet()
        Talk(lblTitle.Text & vbCrLf & QuesYomi())
    End Sub

    ''' <summary>
    ''' 次の問題を選んで表示する。確認練習は順番に、それ以外はランダムに出題する
    ''' </summary>
    Private Sub QuesSet()
        Dim sTmp As String

        If nMode = 0 Then
            ' Check practice goes through the questions in order and wraps to 0 after the last
            ' one.
            nQues = (nQues + 1) Mod QuesText.Length
        Else
            ' Rnd returns a value from 0 up to but not including 1, so the index stays within 0 to
            ' Length - 1, and the same question can come up twice in a row.
            nQues = Int(Rnd() * QuesText.Length)
        End If
        nKey = 0
        bMiss = False
        nCnt = nCnt + 1

        sTmp = QuesText(nQues)
        ' The romaji line appears only for kana, word and sentence questions, and only when the
        ' Roumaji setting is not 0.
        If crRoumaji <> 0 And MenuMainModo > 3 Then sTmp = sTmp & vbCrLf & QuesKey(nQues)
        lblData.Text = sTmp
        lblData.Refresh()
    End Sub

    ''' <summary>
    ''' 問題の読み。キーの練習はキーの名前、ひらがなの問題はその読みで、確認練習ではキーの名前も続ける
    ''' </summary>
    Private Function QuesYomi() As String
        Dim sTmp As String = ""
        Dim i As Integer

        ' For "か" in check practice the result is "か、ケイ、エイ、"; a trial kana question gives just
        ' "か、", and a key drill gives only the key names.
        If MenuMainModo > 3 Then sTmp = QuesText(nQues) & "、"
        If MenuMainModo <= 3 Or nMode = 0 Then
            For i = 0 To QuesKey(nQues).Length - 1
                sTmp = sTmp & KeyVal(KeyNo(QuesKey(nQues).Substring(i, 1))).Yomi & "、"
            Next
        End If
        Return sTmp
    End Function

    ''' <summary>
    ''' View から KeyVal の番号を探す（キーは0から47まで）
    ''' </summary>
    Private Function KeyNo(ByVal sView As String) As Integer
        Dim i As Integer

        ' When no View matches, the loop ends with i at 48, one past the last key.
        For i = 0 To 47
            If KeyVal(i).View = sView Then Exit For
        Next
        Return i
    End Function

    Private Sub Talk(ByVal sTmp As String)
        StopSound()
        ' MySpeech.wav is played only when Speech_Talk returns True.
        If Speech_Talk(sTmp, True, 0) = False Then Exit Sub
        PlaySound("MySpeech.wav", 0)
    End Sub

    Private Sub frmData_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        ' エラー内容を日本語表示
        On Error GoTo ErrorHandler
        Dim nPush As Integer = -1
        Dim i As Integer

        ' Any key press first cuts off speech still playing.
        StopSound()
        If e.KeyData = Keys.Escape Then
            'メニューに戻る
            frmMenu.Show()
            Me.Close()
            Exit Sub
        End If

        '押されたキーを探す。KeyVal にないキーは何もしない
        For i = 0 To 47
            ' Keys that are not in KeyVal leave nPush at -1 and are ignored.
            If KeyVal(i).Key = e.KeyData Then nPush = i
        Next
        If nPush < 0 Then Exit Sub

        ' A wrong key does not advance nKey, so the same character has to be typed again, and
        ' bMiss keeps the whole question from counting as correct.
        If KeyVal(nPush).View <> QuesKey(nQues).Substring(nKey, 1) Then
            '間違い：押されたキーの名前と、問題をもう一度
            bMiss = True
            Talk(KeyVal(nPush).Yomi & "、" & QuesYomi())
            Exit Sub
        End If

        ' If keys remain, only the next key's name is spoken.
        nKey = nKey + 1
        If nKey < QuesKey(nQues).Length Then
            '問題の次のキー
            Talk(KeyVal(KeyNo(QuesKey(nQues).Substring(nKey, 1))).Yomi)
            Exit Sub
        End If

        '間違えずに打てた問題が正解
        If bMiss = False Then nOK = nOK + 1
        ' In a trial, nCnt reaches 10 when the tenth question is finished, because the first
        ' QuesSet in Shown already counted question 1.
        If nMode = 2 And nCnt = 10 Then
            SeisekiSet()
        Else
            QuesSet()
            Talk(QuesYomi())
        End If

        '処理を抜ける
        Exit Sub

        '例外処理
ErrorHandler:
        '例外のエラーメッセージを表示

        MsgBox(ErrorToString(Err.Number), MsgBoxStyle.Critical, "確認")

        'エラーが表示ししらまた実行を中断する
        End
    End Sub

    ''' <summary>
    ''' 腕試しの結果を読み上げて、Seting.ini の "Ques" & MenuMainModo に書き込み、メニューに戻る。
    ''' PCnt と POK は今回の出題数と正解数、SumCnt と SumOK はその累計。
    ''' </summary>
    Private Sub SeisekiSet()
        Dim sTmp As String
        Dim sVal As String
        Dim sFile As String
        Dim sSec As String

        ' The INI file sits in the application directory, and each practice type keeps its own
        ' section, Ques0 to Ques6.
        sFile = LCase(My.Application.Info.DirectoryPath) & "\Seting.ini" 'ファイル名
        sSec = "Ques" & MenuMainModo
        ' GetPrivateProfileString fills a fixed-length buffer, so it is first padded to 1024
        ' characters.
        sVal = New String(" "c, 1024)
        GetPrivateProfileString(sSec, "SumCnt", "0", sVal, sVal.Length, sFile) '累計実施回数
        ' The totals add this run to the stored values, which default to "0"; starting from an
        ' empty section, 10 questions with 9 correct save SumCnt=10 and SumOK=9.
        WritePrivateProfileString(sSec, "SumCnt", CStr(Val(sVal) + nCnt), sFile)
        GetPrivateProfileString(sSec, "SumOK", "0", sVal, sVal.Length, sFile) '累計正解数
        WritePrivateProfileString(sSec, "SumOK", CStr(Val(sVal) + nOK), sFile)
        WritePrivateProfileString(sSec, "PCnt", CStr(nCnt), sFile) '今回の試行数
        WritePrivateProfileString(sSec, "POK", CStr(nOK), sFile) '今回の正解数

        sTmp = "腕試しの結果は、" & nCnt & "問ちゅう、" & nOK & "問の正解でした。メニューに戻ります。"
        Speech_Talk(sTmp, True, 0)
        PlaySound("MySpeech.wav", 1)
        frmMenu.Show()
        Me.Close()
    End Sub
End Class
