Imports System.IO
Imports System.Reflection

''' <summary>
''' Drives the forms as the program joins them: each test starts at frmStart, keys go to the same
''' PreviewKeyDown handlers, and what is spoken is read from the speech stand-in's output.
''' </summary>
Public MustInherit Class FormTest
    Protected ReadOnly IniFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Seting.ini")
    Private spoken As StringWriter

    <SetUp>
    Public Sub Begin()
        File.Delete(IniFile)
        spoken = New StringWriter()
        Console.SetOut(spoken)
    End Sub

    <TearDown>
    Public Sub Finish()
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        StopSound()
    End Sub

    ''' <summary>What was spoken since the last call.</summary>
    Protected Function Heard() As String
        Heard = spoken.ToString()
        spoken.GetStringBuilder().Clear()
    End Function

    Protected Sub Press(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnPreviewKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New PreviewKeyDownEventArgs(key)})
        Application.DoEvents()
    End Sub

    Protected Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().SingleOrDefault()
    End Function

    Protected Function Start() As frmStart
        Start = New frmStart()
        Start.Show()
        Application.DoEvents()
    End Function

    ''' <summary>Starts with the given settings file and presses Enter, which opens the main menu.</summary>
    Protected Function StartMenu(Optional ByVal settings As String = "[ViewType]" & vbLf & "FontSize=50" & vbLf & "FColor=2" & vbLf & "BColor=0" & vbLf & "Roumaji=0" & vbLf) As frmMenu
        File.WriteAllText(IniFile, settings)
        Press(Start(), Keys.Enter)
        Heard()
        Return Opened(Of frmMenu)()
    End Function

    ''' <summary>Moves the menu down to the item with this text and presses Return on it.</summary>
    Protected Sub Choose(ByVal menu As frmMenu, ByVal item As String)
        Do While menu.listMenu.Text <> item And menu.listMenu.SelectedIndex < menu.listMenu.Items.Count - 1
            Press(menu.listMenu, Keys.Space)
        Loop
        Press(menu.listMenu, Keys.Return)
    End Sub
End Class
