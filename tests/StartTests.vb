' Tests the start screen. It speaks its text, and Escape closes it. Enter opens the editor on a
' first run, or loads the settings and opens the menu when the settings file exists.
Imports System.IO

Public Class StartTests
    Inherits FormTest

    <Test>
    Public Sub ShownSpeaksItsTextAndEscapeCloses()
        Dim form As frmStart = Start()
        Assert.That(Heard(), Does.Contain("視覚障害者用タイピングソフトです"))
        Assert.That(form.lblStart.Text, Does.Contain("エンターキー"))
        ' Escape closes the start screen.
        Press(form, Keys.Escape)
        Assert.That(form.IsDisposed)
    End Sub

    <Test>
    Public Sub EnterOnFirstRunOpensSettingsWithTheFirstRunMessage()
        Dim form As frmStart = Start()
        Heard()
        ' With no settings file, Enter opens the editor.
        Press(form, Keys.Enter)
        Assert.That(form.IsDisposed)
        Assert.That(Opened(Of frmEdit)(), [Is].Not.Null)
        Assert.That(Heard(), Does.StartWith("初回目起動は、まず環境設定から行います。　文字のサイズを設定します。"))
    End Sub

    <Test>
    Public Sub EnterWithSettingsLoadsThemAndOpensTheMenu()
        ' The section and key names are in lowercase and are still read, because INI lookups
        ' ignore case.
        Dim menu As frmMenu = StartMenu("[viewtype]" & vbLf & "fontsize=70" & vbLf & "FColor=3" & vbLf & "BColor=5" & vbLf)
        Assert.That({crMoji_Size, crMoji_Color, crPanel_Color, crRoumaji}, [Is].EqualTo({70, 3, 5, 0}))
        ' A missing Roumaji key is read as 0 and written back to the file.
        Assert.That(File.ReadAllText(IniFile), Does.Contain("Roumaji=0"))
        Assert.That(menu.listMenu.Font.Size, [Is].EqualTo(70))
        Assert.That(menu.listMenu.ItemHeight, [Is].GreaterThanOrEqualTo(menu.listMenu.Font.Height))
        ' Color numbers 3 and 5 give red text on a yellow background.
        Assert.That(menu.listMenu.ForeColor, [Is].EqualTo(Color.Red))
        Assert.That(menu.listMenu.BackColor, [Is].EqualTo(Color.Yellow))
    End Sub
End Class
