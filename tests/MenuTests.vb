' Tests the main menu as the user sees it. They check moving through and announcing items, opening
' a submenu and going back, and opening the editor and closing. They also cover the score report
' before and after results are stored, and the voice list from Speech_Check.
Imports System.IO

Public Class MenuTests
    Inherits FormTest

    <Test>
    Public Sub SpaceAndEscapeMoveAndSpeakTheItem()
        Dim menu As frmMenu = StartMenu()
        ' Escape on the first item keeps the selection at index 0.
        Press(menu.listMenu, Keys.Escape)
        Assert.That(menu.listMenu.SelectedIndex, [Is].EqualTo(0))
        Press(menu.listMenu, Keys.Space)
        Assert.That(Heard(), Does.Contain("左手の練習"))
        Press(menu.listMenu, Keys.Space)
        ' Space moves down and Escape moves up, and each speaks the item it lands on.
        Press(menu.listMenu, Keys.Escape)
        Assert.That(Heard(), Does.EndWith("左手の練習" & Environment.NewLine))
    End Sub

    <Test>
    Public Sub APracticeEntryOpensItsSubmenuAndBackGoesBack()
        Dim menu As frmMenu = StartMenu()
        Choose(menu, "右手の練習")
        Assert.That(Heard(), Does.EndWith("サブメニュー。人差し指の練習" & Environment.NewLine))
        ' A hand's submenu has 9 items; going back restores the 9-item main menu with the hand
        ' still selected.
        Assert.That(menu.listMenu.Items.Count, [Is].EqualTo(9))
        Choose(menu, "メニューに戻る")
        Assert.That(menu.listMenu.Items.Count, [Is].EqualTo(9))
        Assert.That(menu.listMenu.Text, [Is].EqualTo("右手の練習"))
        Choose(menu, "短文の練習")
        ' Sentence practice offers only the check practice and the trial, with no continuous
        ' practice.
        Assert.That(menu.listMenu.Items.Cast(Of String)(), [Is].EqualTo({"確認練習", "腕試し", "成績報告", "メニューに戻る", "終了"}))
    End Sub

    <Test>
    Public Sub SettingsOpensTheEditorAndEndCloses()
        Dim menu As frmMenu = StartMenu()
        Choose(menu, "環境設定")
        Assert.That(menu.IsDisposed)
        Assert.That(Heard(), Does.Contain("文字のサイズを設定します"))
        Dim edit As frmEdit = Opened(Of frmEdit)()
        ' Three Returns save the size, the text color and the background, and the last one opens
        ' the menu again.
        Press(edit, Keys.Return)
        Press(edit, Keys.Return)
        Press(edit, Keys.Return)
        menu = Opened(Of frmMenu)()
        Choose(menu, "終了")
        Assert.That(Heard(), Does.EndWith("システムを終了します。お疲れさまでした。" & Environment.NewLine))
        Assert.That(menu.IsDisposed)
    End Sub

    <Test>
    Public Sub ScoreReportSpeaksNothingYetOrComparesTheRates()
        Dim menu As frmMenu = StartMenu()
        Choose(menu, "左手の練習")
        Choose(menu, "成績報告")
        Assert.That(Heard(), Does.EndWith("左手の成績ですが、まだ練習を、実施していません。" & Environment.NewLine))
        ' This run's rate is 15 / 20 = 75 percent and the running total is 140 / 200 = 70 percent,
        ' so the report calls it a rise.
        File.AppendAllText(IniFile, "[Ques1]" & vbLf & "SumCnt=200" & vbLf & "SumOK=140" & vbLf & "PCnt=20" & vbLf & "POK=15" & vbLf)
        ' The score report item is still selected, so Return runs it again and now reads the
        ' appended section.
        Press(menu.listMenu, Keys.Return)
        Assert.That(Heard(), Does.Contain("前回は、20問ちゅう、15問の正解で、正解率75パーセントでした。これまでの累計の正解率70パーセントと比較すると、正解率が上昇しており"))
    End Sub

    <Test>
    Public Sub SpeechCheckListsTheVoices()
        Dim voices As String = ""
        Assert.That(Speech_Check(voices))
        ' Each voice is listed by name and language code, ending with vbCrLf.
        Assert.That(voices, Does.Contain("Japanese ja" & vbCrLf))
    End Sub
End Class
