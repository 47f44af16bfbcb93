''' <summary>
''' Shows a keyboard-only, spoken menu for a typing-practice program, with a main level and a sub
''' level chosen by LV_Typing.MenuMode. ListSet fills the list for the current mode and restores the
''' remembered selection. The selection-change handler saves the index into MenuMainModo or
''' MenuSubModo and speaks the item. The key handler moves the selection or acts on the chosen item
''' by its caption. MenuMainModo also picks which sub-menu is built and which score section
''' SeisekiGet reads, so the main-menu item order must match those index checks.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets a one-time spoken prefix. The selection-change handler speaks it ahead of the first
        ' item and then clears it.
        LV_Typing.spTxt = "メインメニュー。"
        ListSet()
    End Sub
    ''' <summary>
    ''' Applies the saved font size and colours to the list, then rebuilds the items. Setting
    ''' SelectedIndex at the end returns the cursor to the last remembered position.
    ''' </summary>
    Private Sub ListSet()
        listMenu.Font = New Font("MSゴシック", LV_Typing.crMoji_Size)
        listMenu.ForeColor = ColorP(crMoji_Color)
        listMenu.BackColor = ColorP(crPanel_Color)
        listMenu.Items.Clear()
        If LV_Typing.MenuMode = 0 Then
            listMenu.Items.Add("ホームポジションの練習")
            listMenu.Items.Add("左手の練習")
            listMenu.Items.Add("右手の練習")
            listMenu.Items.Add("両手の練習")
            listMenu.Items.Add("ひらがなの練習")
            listMenu.Items.Add("単語の練習")
            listMenu.Items.Add("短文の練習")
            listMenu.Items.Add("環境設定")
            listMenu.Items.Add("終了")
            listMenu.SelectedIndex = LV_Typing.MenuMainModo
        Else
            ' Main index 1 or 2 gets the finger drills. Indices 0, 3 and 4 get the six-item list.
            ' Any other index, such as 5 or 6, gets the five-item list without 連続練習.
            If LV_Typing.MenuMainModo = 1 Or LV_Typing.MenuMainModo = 2 Then
                listMenu.Items.Add("人差し指の練習")
                listMenu.Items.Add("中指の練習")
                listMenu.Items.Add("薬指の練習")
                listMenu.Items.Add("小指の練習")
                listMenu.Items.Add("連続練習")
                listMenu.Items.Add("腕試し")
                listMenu.Items.Add("成績報告")
                listMenu.Items.Add("メニューに戻る")
                listMenu.Items.Add("終了")
            ElseIf LV_Typing.MenuMainModo = 0 Or LV_Typing.MenuMainModo = 3 Or LV_Typing.MenuMainModo = 4 Then
                listMenu.Items.Add("確認練習")
                listMenu.Items.Add("連続練習")
                listMenu.Items.Add("腕試し")
                listMenu.Items.Add("成績報告")
                listMenu.Items.Add("メニューに戻る")
                listMenu.Items.Add("終了")
            Else
                listMenu.Items.Add("確認練習")
                listMenu.Items.Add("腕試し")
                listMenu.Items.Add("成績報告")
                listMenu.Items.Add("メニューに戻る")
                listMenu.Items.Add("終了")
            End If
            listMenu.SelectedIndex = MenuSubModo
        End If
    End Sub

    ''' <summary>
    ''' Space moves down and Escape moves up, and neither wraps past the ends. Return dispatches on
    ''' the selected item's caption text, so renaming an item in ListSet means changing the matching
    ''' comparison here.
    ''' </summary>
    Private Sub listMenu_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles listMenu.PreviewKeyDown
        ' エラー内容を日本語表示
        On Error GoTo ErrorHandler
        Dim sTmp As String = ""

        StopSound()
        Select Case e.KeyData
            Case Keys.Space
                If listMenu.Items.Count > listMenu.SelectedIndex + 1 Then
                    listMenu.SelectedIndex = listMenu.SelectedIndex + 1
                End If
            Case Keys.Escape
                If listMenu.SelectedIndex <> 0 Then
                    listMenu.SelectedIndex = listMenu.SelectedIndex - 1
                End If
            Case Keys.Return
                ' For 終了, the form closes only if both the speech and the sound playback report
                ' success.
                If listMenu.Text = "終了" Then
                    sTmp = "システムを終了します。お疲れさまでした。"
                    If Speech_Talk(sTmp, True, 0) = False Then Exit Sub
                    If PlaySound("MySpeech.wav", 1) = False Then Exit Sub
                    Me.Close()
                ElseIf listMenu.Text = "環境設定" Then
                    frmEdit.Show()
                    Me.Close()
                ElseIf listMenu.Text = "メニューに戻る" Then
                    ' 成績報告 and メニューに戻る appear only in the sub-menu, so the MenuMode = 1 checks
                    ' hold there. Going back resets the sub-menu position to its first item.
                    If MenuMode = 1 Then
                        MenuSubModo = 0
                        MenuMode = 0
                        LV_Typing.spTxt = "メインメニュー。"
                        ListSet()
                    End If
                ElseIf listMenu.Text = "成績報告" Then
                    If MenuMode = 1 Then
                        SeisekiGet()
                    End If
                Else
                    ' Any other main-menu item opens its sub-menu at item 0. Any other sub-menu
                    ' item opens the practice form.
                    If MenuMode = 0 Then
                        MenuSubModo = 0
                        MenuMode = 1
                        LV_Typing.spTxt = "サブメニュー。"
                        ListSet()
                    Else
                        frmData.Show()
                        Me.Close()
                    End If
                End If
        End Select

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
    ''' Reads four counters for the current main mode from Seting.ini in the program folder: total
    ''' attempts, total correct, last attempts and last correct. It then speaks a report comparing
    ''' the last session's rate with the running total.
    ''' </summary>
    Private Sub SeisekiGet()
        Dim sTmp, sTmp2 As String
        Dim sVal As String
        Dim lSumCnt, lSumOK, lPCnt, lPOK As Long
        Dim sFile As String
        Dim sName As String

        sTmp = ""
        sName = My.Application.Info.DirectoryPath
        sName = LCase(sName)
        ' The buffer is pre-filled with 1024 spaces for GetPrivateProfileString to write into. The
        ' value is the text before the first null character, trimmed. A missing key gives the ""
        ' default, which becomes 0.
        sVal = New String(" "c, 1024)
        sFile = sName & "\Seting.ini" 'ファイル名
        GetPrivateProfileString("Ques" & MenuMainModo, "SumCnt", "", sVal, sVal.Length, sFile) '累計実施回数を取得
        sTmp2 = Trim(sVal.Substring(0, sVal.IndexOf(vbNullChar)))
        If sTmp2 = "" Then
            lSumCnt = 0
        Else
            lSumCnt = CLng(sTmp2)
        End If

        GetPrivateProfileString("Ques" & MenuMainModo, "SumOK", "", sVal, sVal.Length, sFile) '累計正解数を取得
        sTmp2 = Trim(sVal.Substring(0, sVal.IndexOf(vbNullChar)))
        If sTmp2 = "" Then
            lSumOK = 0
        Else
            lSumOK = CLng(sTmp2)
        End If

        GetPrivateProfileString("Ques" & MenuMainModo, "PCnt", "", sVal, sVal.Length, sFile) '前回試行数を取得
        sTmp2 = Trim(sVal.Substring(0, sVal.IndexOf(vbNullChar)))
        If sTmp2 = "" Then
            lPCnt = 0
        Else
            lPCnt = CLng(sTmp2)
        End If

        GetPrivateProfileString("Ques" & MenuMainModo, "POK", "", sVal, sVal.Length, sFile) '前回正解数を取得
        sTmp2 = Trim(sVal.Substring(0, sVal.IndexOf(vbNullChar)))
        If sTmp2 = "" Then
            lPOK = 0
        Else
            lPOK = CLng(sTmp2)
        End If

        ' The index order here matches the main-menu item order in ListSet.
        Select Case MenuMainModo
            Case 0
                sTmp2 = "ホームポジション"
            Case 1
                sTmp2 = "左手"
            Case 2
                sTmp2 = "右手"
            Case 3
                sTmp2 = "両手"
            Case 4
                sTmp2 = "ひらがな"
            Case 5
                sTmp2 = "単語"
            Case 6
                sTmp2 = "短文"
        End Select

        sTmp = sTmp2 & "の成績ですが、"
        ' PCnt of 0 means no earlier session was recorded, so no rates are computed.
        If lPCnt = 0 Then
            sTmp = sTmp & "まだ練習を、実施していません。"
        Else
            ' Rates are rounded with CInt. For example, POK 8 of PCnt 10 gives 80, and SumOK 35 of
            ' SumCnt 50 gives 70. Since 80 > 70, the encouraging message is spoken. Equal rates
            ' fall into the "below" message.
            sTmp = sTmp & "前回は、" & lPCnt & "問ちゅう、" & lPOK & "問の正解で、正解率" & CInt(lPOK / lPCnt * 100) & "パーセントでした。"
            sTmp = sTmp & "これまでの累計の正解率" & CInt(lSumOK / lSumCnt * 100) & "パーセントと比較すると、"
            If CInt(lPOK / lPCnt * 100) > CInt(lSumOK / lSumCnt * 100) Then
                sTmp = sTmp & "正解率が上昇しており、練習の成果が出ていると思われます。これからも頑張って練習しましょう。"
            Else
                sTmp = sTmp & "正解率が下回っています。もう一度確認訓練をおこなって下さい。"
            End If
        End If
        StopSound()
        Speech_Talk(sTmp, True, 0)
        PlaySound("MySpeech.wav", 1)
    End Sub

    ''' <summary>
    ''' Remembers the new index under the active level, so ListSet can restore it later and
    ''' SeisekiGet and the sub-menu choice can use it. It then speaks any pending prefix plus the
    ''' item caption.
    ''' </summary>
    Private Sub listMenu_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listMenu.SelectedValueChanged
        ' エラー内容を日本語表示
        On Error GoTo ErrorHandler

        StopSound()
        If LV_Typing.MenuMode = 0 Then
            LV_Typing.MenuMainModo = listMenu.SelectedIndex
        Else
            LV_Typing.MenuSubModo = listMenu.SelectedIndex
        End If
        If Speech_Talk(LV_Typing.spTxt & listMenu.Text, True, 0) = False Then Exit Sub
        If PlaySound("MySpeech.wav", 0) = False Then Exit Sub
        ' Cleared only after both speech and sound succeed, so a failed announcement keeps the
        ' prefix for the next selection.
        LV_Typing.spTxt = ""
        '処理を抜ける
        Exit Sub

        '例外処理
ErrorHandler:
        '例外のエラーメッセージを表示

        MsgBox(ErrorToString(Err.Number), MsgBoxStyle.Critical, "確認")

        'エラーが表示ししらまた実行を中断する
        End
    End Sub
End Class
