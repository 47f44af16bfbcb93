' Tests the settings editor reached on a first run. Pressing Space and Escape changes the font
' size and the colors, and Return saves each step. After the last save the menu opens in the saved
' look.
Imports System.IO

Public Class EditTests
    Inherits FormTest

    Private Function FirstRun() As frmEdit
        ' SetUp deletes the settings file, so Enter on the start screen opens the editor rather
        ' than the menu.
        Press(Start(), Keys.Enter)
        Heard()
        Return Opened(Of frmEdit)()
    End Function

    <Test>
    Public Sub SpaceAndEscapeStepTheSizeWithinItsBounds()
        Dim form As frmEdit = FirstRun()
        ' At the minimum of 50, Escape keeps the size and announces it.
        Press(form, Keys.Escape)
        Assert.That(Heard(), Does.Contain("最小値の50が設定されています"))
        Press(form, Keys.Space)
        Assert.That(Heard(), Does.Contain("文字サイズは、60が設定されています"))
        Assert.That(form.lblData.Font.Size, [Is].EqualTo(60))
        ' These twenty presses go beyond 250, and the size then stays at the maximum.
        For size As Integer = 70 To 260 Step 10
            Press(form, Keys.Space)
        Next
        Assert.That(Heard(), Does.Contain("最大値の250が設定されています"))
        Assert.That(form.lblData.Text, [Is].EqualTo("250"))
        ' Escape steps the size down by 10.
        Press(form, Keys.Escape)
        Assert.That(form.lblData.Text, [Is].EqualTo("240"))
    End Sub

    <Test>
    Public Sub ReturnSavesEachStepAndTheLastOpensTheMenuInTheSavedLook()
        Dim form As frmEdit = FirstRun()
        Press(form, Keys.Space)
        Press(form, Keys.Return)
        Assert.That(Heard(), Does.Contain("文字サイズを、60で登録しました").And.Contain("文字の色を設定します"))
        ' FColor starts at 2 (Black); six steps go round past 7 to 0 (White).
        For i As Integer = 1 To 6
            Press(form, Keys.Space)
        Next
        Assert.That(Heard(), Does.EndWith("文字色は、" & Color.White.ToString() & "が設定されています。" & Environment.NewLine))
        Press(form, Keys.Return)
        ' One step sets the background to Gray, which is saved as BColor=1.
        Press(form, Keys.Space)
        Press(form, Keys.Return)
        Assert.That(Heard(), Does.Contain("背景色を、" & Color.Gray.ToString() & "で登録しました"))
        Assert.That(form.IsDisposed)
        ' Size, text color and background are written in that order under ViewType.
        Assert.That(File.ReadAllText(IniFile), Does.Contain("[ViewType]" & vbLf & "FontSize=60" & vbLf & "FColor=0" & vbLf & "BColor=1"))
        Dim menu As frmMenu = Opened(Of frmMenu)()
        Assert.That(menu.listMenu.Font.Size, [Is].EqualTo(60))
        Assert.That(menu.listMenu.ForeColor, [Is].EqualTo(Color.White))
        Assert.That(menu.listMenu.BackColor, [Is].EqualTo(Color.Gray))
    End Sub
End Class
