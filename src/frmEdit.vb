''' <summary>
''' Runs a three-step settings screen for text size, text colour and background colour, driven only
''' by Space, Escape and Return. The step number nPosition is the shared state: PanelSet reads it to
''' show and speak the matching step, and PreviewKeyDown reads it to decide what each key does.
''' PreviewKeyDown then changes it and calls PanelSet again. Each step loads its stored value
''' through Seting_Get, lets the user change the value on lblData, and stores it with Seting_Set on
''' Return. The last Return hands control back to frmMenu.
''' </summary>
Public Class frmEdit
    ''' <summary>
    ''' Current step: 0 is text size, 1 is text colour, 2 is background colour. It is both the
    ''' Select Case key in PreviewKeyDown and the index passed to Seting_Get and Seting_Set.
    ''' </summary>
    Dim nPosition As Byte

    '0は、文字の大きさ、1は、文字色、2は、背景色
    '文字の大きさは、50から250まで10の単位
    '色は　White,Black,Gray,LightGray,Red,Blue,Green,Brwon,Yellow,Pink
    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Always start at the size step. The first PanelSet call comes from Shown, after Load has
        ' run.
        nPosition = 0
    End Sub

    ''' <summary>
    ''' Shows and speaks the instructions for the step in nPosition. It loads that step's saved
    ''' value into the shared crMoji_Size, crMoji_Color or crPanel_Color and previews it on lblData.
    ''' Any runtime error shows a message box and ends the whole program.
    ''' </summary>
    Private Sub PanelSet()
        ' エラー内容を日本語表示
        On Error GoTo ErrorHandler
        Dim sTmp As String

        If nPosition = 0 Then
            sTmp = "　文字のサイズを設定します。"
            sTmp = sTmp & vbCrLf & "　スペースで次のサイズ、エスケープで前のサイズに変わります。"
            sTmp = sTmp & vbCrLf & "　リターンで決定となります。"
            lblTitle.Text = sTmp
            lblTitle.Refresh()
            ' lblData.Text keeps the size as text. PreviewKeyDown parses it back with CLng and
            ' CInt, so it must stay numeric.
            crMoji_Size = CInt(Seting_Get(0))
            lblData.Font = New Font("MSゴシック", crMoji_Size)
            lblData.Text = crMoji_Size
            lblData.Refresh()
            ' The current value is added only to the spoken text, after the label has been set, so
            ' it does not appear on screen.
            sTmp = sTmp & "現在サイズは," & crMoji_Size & "が設定されています。"
            ' spTxt carries the confirmation from the previous step, so the user hears "saved ..."
            ' followed by the new step's instructions. The sound is played only if speech
            ' synthesis reports success.
            If Speech_Talk(spTxt & sTmp, True, 0) = False Then Exit Sub
            If PlaySound("MySpeech.wav", 0) = False Then Exit Sub
        ElseIf nPosition = 1 Then
            sTmp = "　文字の色を設定します。"
            sTmp = sTmp & vbCrLf & "　スペースで次の色に変わります。リターンで決定となります。"
            sTmp = sTmp & vbCrLf & "　文字の大きさ設定に戻る場合は、エスケープを押します。"
            lblTitle.Text = sTmp
            lblTitle.Refresh()
            ' The colour step keeps its current index in lblData.Tag rather than Text. Space reads
            ' the index from there to find the next colour.
            crMoji_Color = CInt(Seting_Get(1))
            lblData.ForeColor = ColorP(crMoji_Color)
            lblData.Tag = crMoji_Color
            lblData.Refresh()
            sTmp = sTmp & "現在文字色は," & ColorP(crMoji_Color).ToString & "が設定されています。"
            If Speech_Talk(spTxt & sTmp, True, 0) = False Then Exit Sub
            If PlaySound("MySpeech.wav", 0) = False Then Exit Sub
        ElseIf nPosition = 2 Then
            sTmp = "　背景の色を設定します。"
            sTmp = sTmp & vbCrLf & "　スペースで次の色に変わります。リターンで決定となります。"
            sTmp = sTmp & vbCrLf & "　文字の色設定に戻る場合は、エスケープを押します。"
            lblTitle.Text = sTmp
            lblTitle.Refresh()
            ' The background step reuses the same Tag slot, overwriting the text-colour index left
            ' by step 1. This is harmless because step 1 has already saved its value.
            crPanel_Color = CInt(Seting_Get(2))
            lblData.BackColor = ColorP(crPanel_Color)
            lblData.Tag = crPanel_Color
            lblData.Refresh()
            sTmp = sTmp & "現在背景色は," & ColorP(crPanel_Color).ToString & "が設定されています。"
            If Speech_Talk(spTxt & sTmp, True, 0) = False Then Exit Sub
            If PlaySound("MySpeech.wav", 0) = False Then Exit Sub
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
    ''' PanelSet runs on Shown rather than Load, so the form is visible before the first
    ''' announcement is spoken.
    ''' </summary>
    Private Sub frmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        PanelSet()
    End Sub

    ''' <summary>
    ''' Key handler for the whole form, acting as a state machine on nPosition. Any playing sound is
    ''' stopped first, so a new announcement cuts off the previous one.
    ''' </summary>
    Private Sub frmEdit_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        Dim sTmp As String = ""
        Dim lVal As Long
        Dim lId, lBg As Long


        Select Case nPosition
            Case 0
                StopSound()
                Select Case e.KeyData
                    Case Keys.Space
                        ' Size changes in steps of 10 and stops only when the value equals MojiMax
                        ' or MojiMin. For example, 50 goes to 60 on Space, and the label font is
                        ' rebuilt at the new size.
                        lVal = CLng(lblData.Text)
                        If lVal = MojiMax Then
                            sTmp = "現在、文字サイズは、最大値の" & MojiMax & "が設定されています。これ以上大きくする事は出来ません。"
                        Else
                            lVal = lVal + 10
                            lblData.Font = New Font("MSゴシック", lVal)
                            lblData.Text = lVal
                            sTmp = "文字サイズは、" & lVal & "が設定されています。"
                        End If
                        Speech_Talk(sTmp, True, 0)
                        PlaySound("MySpeech.wav", 0)
                    ' In the size step, Escape shrinks the size instead of going back, because
                    ' there is no earlier step.
                    Case Keys.Escape
                        lVal = CLng(lblData.Text)
                        If lVal = MojiMin Then
                            sTmp = "現在、文字サイズは、最小値の" & MojiMin & "が設定されています。これ以上小さくする事は出来ません。"
                        Else
                            lVal = lVal - 10
                            lblData.Font = New Font("MSゴシック", lVal)
                            lblData.Text = lVal
                            sTmp = "文字サイズは、" & lVal & "が設定されています。"
                        End If
                        Speech_Talk(sTmp, True, 0)
                        PlaySound("MySpeech.wav", 0)
                    ' Return saves the size, puts the confirmation in spTxt so PanelSet speaks it,
                    ' and moves on to the colour step.
                    Case Keys.Return
                        crMoji_Size = CInt(lblData.Text)
                        Seting_Set(nPosition, crMoji_Size)
                        spTxt = "文字サイズを、" & crMoji_Size & "で登録しました。。"
                        nPosition = 1
                        PanelSet()
                End Select
            Case 1
                StopSound()
                Select Case e.KeyData
                    Case Keys.Space
                        ' Space cycles the colour index 0, 1, …, 7 and then wraps back to 0.
                        ' ColorP turns the index into the colour shown and spoken.
                        lId = CLng(lblData.Tag)
                        If lId = 7 Then
                            lId = 0
                        Else
                            lId = lId + 1
                        End If
                        lblData.ForeColor = ColorP(lId)
                        lblData.Tag = lId
                        sTmp = "文字色は、" & ColorP(lId).ToString & "が設定されています。"
                        Speech_Talk(sTmp, True, 0)
                        PlaySound("MySpeech.wav", 0)
                    ' Both keys save the current colour before moving. Return moves forward to the
                    ' background step, and Escape moves back to the size step.
                    Case Keys.Return, Keys.Escape
                        crMoji_Color = CInt(lblData.Tag)
                        Seting_Set(nPosition, crMoji_Color)
                        spTxt = "文字色を、" & ColorP(crMoji_Color).ToString & "で登録しました。。"
                        If e.KeyData = Keys.Return Then
                            nPosition = 2
                        Else
                            nPosition = 0
                        End If
                        PanelSet()
                End Select
            Case 2
                StopSound()
                Select Case e.KeyData
                    Case Keys.Space
                        lBg = CLng(lblData.Tag)
                        If lBg = 7 Then
                            lBg = 0
                        Else
                            lBg = lBg + 1
                        End If
                        lblData.BackColor = ColorP(lBg)
                        lblData.Tag = lBg
                        sTmp = "背景色は、" & ColorP(lBg).ToString & "が設定されています。"
                        Speech_Talk(sTmp, True, 0)
                        PlaySound("MySpeech.wav", 0)
                    Case Keys.Return, Keys.Escape
                        crPanel_Color = CInt(lblData.Tag)
                        Seting_Set(nPosition, crPanel_Color)
                        spTxt = "背景色を、" & ColorP(crPanel_Color).ToString & "で登録しました。。"
                        ' Return on the last step resets nPosition, speaks the confirmation
                        ' directly because PanelSet is not called, then opens the menu and closes
                        ' this form.
                        If e.KeyData = Keys.Return Then
                            nPosition = 0
                            Speech_Talk(spTxt, True, 0)
                            PlaySound("MySpeech.wav", 1)
                            frmMenu.Show()
                            Me.Close()
                        Else
                            ' Escape goes back to the text-colour step, which reloads the saved
                            ' colour index into Tag.
                            nPosition = 1
                            PanelSet()
                        End If
                End Select
        End Select
    End Sub
End Class
