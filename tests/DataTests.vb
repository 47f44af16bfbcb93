' Drives the practice screen through the menu and checks what it speaks, shows and writes to the
' settings file. Each test opens a drill with OpenDrill and then sends keys. The asserts trace a
' right key, a wrong key, the romaji display and a full ten-question trial.
Imports System.IO

Public Class DataTests
    Inherits FormTest

    Private Function OpenDrill(ByVal mainItem As String, ByVal subItem As String, Optional ByVal roumaji As Integer = 0) As frmData
        ' Only the Roumaji setting is written; the menu must open with it, because the drill reads
        ' the setting when it shows a question.
        Dim menu As frmMenu = StartMenu("[ViewType]" & vbLf & "Roumaji=" & roumaji & vbLf)
        Choose(menu, mainItem)
        Choose(menu, subItem)
        Return Opened(Of frmData)()
    End Function

    Private Function KeyOf(ByVal view As String) As KeyChara
        ' First throws if the shown text is not a key view, which ties each question to exactly
        ' one KeyChara.
        Return KeyVal.First(Function(k) k.View = view)
    End Function

    <Test>
    Public Sub KeyDrillAnswersARightAndAWrongKeyAndEscapeGoesBack()
        Dim form As frmData = OpenDrill("ホームポジションの練習", "連続練習")
        Dim question As KeyChara = KeyOf(form.lblData.Text)
        Assert.That(Heard(), Does.Contain("ホームポジションの練習、連続練習です。").And.EndWith(question.Yomi & "、" & Environment.NewLine))
        ' Q is not a home-row key, so this is always a miss.
        Press(form, Keys.Q)
        ' A miss speaks the pressed key's name and then reads the question again.
        Assert.That(Heard(), [Is].EqualTo("キュウ、" & question.Yomi & "、" & Environment.NewLine))
        Press(form, question.Key)
        Dim nextQuestion As KeyChara = KeyOf(form.lblData.Text)
        Assert.That("ＡＳＤＦＪＫＬ；", Does.Contain(nextQuestion.View))
        Assert.That(Heard(), [Is].EqualTo(nextQuestion.Yomi & "、" & Environment.NewLine))
        Press(form, Keys.Escape)
        Assert.That(form.IsDisposed)
        Assert.That(Opened(Of frmMenu)().listMenu.Text, [Is].EqualTo("連続練習"))
    End Sub

    <Test>
    Public Sub KanaCheckPracticeSpeaksTheKeyNamesAndTakesTheRoumaji()
        Dim form As frmData = OpenDrill("ひらがなの練習", "確認練習", roumaji:=1)
        ' Check practice starts with the first kana, "あ", typed with A.
        Assert.That(Heard(), Does.EndWith("あ、エイ、" & Environment.NewLine))
        ' あ to お each take one key, so five presses finish five questions and move on to か.
        For Each key As Keys In {Keys.A, Keys.I, Keys.U, Keys.E, Keys.O}
            Press(form, key)
        Next
        Assert.That(Heard(), Does.EndWith("か、ケイ、エイ、" & Environment.NewLine))
        Assert.That(form.lblData.Text, [Is].EqualTo("か" & vbCrLf & "ＫＡ"))
        Press(form, Keys.K)
        ' After a correct K, only the next key's name, A, is spoken.
        Assert.That(Heard(), [Is].EqualTo("エイ" & Environment.NewLine))
        Press(form, Keys.S)
        Assert.That(Heard(), [Is].EqualTo("エス、か、ケイ、エイ、" & Environment.NewLine))
        Press(form, Keys.A)
        Assert.That(Heard(), [Is].EqualTo("き、ケイ、アイ、" & Environment.NewLine))
    End Sub

    <Test>
    Public Sub TrialWritesItsCountsWhichTheScoreReportSpeaks()
        Dim form As frmData = OpenDrill("ホームポジションの練習", "腕試し")
        ' The miss marks question 1 as wrong, and the ten correct presses then finish ten one-key
        ' questions, which leaves 10 asked and 9 right.
        Press(form, Keys.Q)
        For i As Integer = 1 To 10
            Press(form, KeyOf(form.lblData.Text.Substring(0, 1)).Key)
        Next
        Assert.That(form.IsDisposed)
        Assert.That(Heard(), Does.Contain("腕試しの結果は、10問ちゅう、9問の正解でした。"))
        ' SetUp deletes the file and the drill writes only Roumaji into it, so the Ques0 section
        ' holds just this run.
        Assert.That(File.ReadAllText(IniFile), Does.EndWith("[Ques0]" & vbLf & "SumCnt=10" & vbLf & "SumOK=9" & vbLf & "PCnt=10" & vbLf & "POK=9" & vbLf))
        Dim menu As frmMenu = Opened(Of frmMenu)()
        Choose(menu, "成績報告")
        Assert.That(Heard(), Does.Contain("前回は、10問ちゅう、9問の正解で、正解率90パーセントでした。これまでの累計の正解率90パーセントと比較すると、正解率が下回っています。"))
    End Sub
End Class
