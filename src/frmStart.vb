''' <summary>
''' Shows the start screen of a typing program that reads its text aloud. On load it fills an
''' eight-entry color table and zeroes the menu-mode globals. Once shown, it puts spoken
''' instructions in lblStart and voices them through Speech_Talk and then PlaySound, closing with a
''' message if either fails. Escape stops sound and closes the form. Enter stops sound and checks
''' for Seting.ini beside the executable: without it, frmEdit opens with a first-run notice in
''' spTxt; with it, four settings are read by index and frmMenu opens.
''' </summary>
Public Class frmStart

    Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'システムを利用する為に必須な画像の読み込み
        '----------------------------------------------------------------------------

        lblStart.Text = ""
        ' Repaints now so the placeholder label text is not shown before Shown fills it in.
        Me.Refresh()

        '定数色の設定
        '-------------------------------------------------------------------
        ReDim ColorP(7)

        ' Entries 0 to 7 fill every slot of the ReDim above, so a color can be picked by its index
        ' number.
        ColorP(0) = Color.White
        ColorP(1) = Color.Gray
        ColorP(2) = Color.Black
        ColorP(3) = Color.Red
        ColorP(4) = Color.Blue
        ColorP(5) = Color.Yellow
        ColorP(6) = Color.Purple
        ColorP(7) = Color.Green

        'メニュー関連
        MenuMode = 0
        MenuMainModo = 0
        MenuSubModo = 0

    End Sub

    Private Sub frmStart_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown

        'パソコンにキーが入力 キーによる動作分け
        '--------------------------------------------------------------------------

        Select Case e.KeyData

            Case Keys.Escape

                'システム終了
                StopSound()
                Me.Close()

            Case Keys.Enter

                '-------------------------------------------------

                Dim Setingfile As String
                Dim path As String

                'セイを止める
                StopSound()

                'ファイルの検査
                path = LCase(My.Application.Info.DirectoryPath)
                ' Lowercasing the folder does not affect File.Exists, because Windows paths are
                ' case-insensitive.
                Setingfile = path & "\Seting.ini"


                'アプリケーションの環境設定ファイルがあるかどうか検査
                '---------------------------------------------------------------------------
                If System.IO.File.Exists(Setingfile) = False Then

                    ' spTxt is set before Show, so the message is already in place when frmEdit
                    ' appears.
                    spTxt = "初回目起動は、まず環境設定から行います。"
                    frmEdit.Show()

                Else

                    '環境設定の実行
                    crMoji_Size = CInt(Seting_Get(0))
                    crMoji_Color = CInt(Seting_Get(1))
                    crPanel_Color = CInt(Seting_Get(2))
                    crRoumaji = CInt(Seting_Get(3))

                    MenuMode = 0
                    MenuMainModo = 0
                    MenuSubModo = 0

                    frmMenu.Show()

                End If

                ' Runs in both branches, after the next form has been shown.
                Me.Close()

        End Select

    End Sub

    Private Sub frmStart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'フォームが表示された後のイベント
        '-----------------------------------------------------------------------------------
        Dim sTmp As String

        'システムが起動いたしました。
        PictureBox1.Refresh()
        PictureBox2.Refresh()
        Label2.Refresh()

        sTmp = "　このシステムは、視覚障害者用タイピングソフトです。"
        sTmp = sTmp & vbCr & vbCr & "　このシステムでは、問題文を音声で読み上げますので、パソコンスピーカーの音量調整と、ナレーターなどスクリーンリーダーソフトを終了させてからご利用下さい。"
        sTmp = sTmp & vbCr & vbCr & "　準備が出来ましたら「エンターキー」を押して下さい。"
        sTmp = sTmp & vbCr & vbCr & "　なお、調整をおこなってもこの音声が聞こえない場合は、このシステムの利用は出来ませんので、「エスケープ」を押し、システムを終了させて下さい。"
        lblStart.Text = sTmp
        lblStart.Refresh()

        ' Speech_Talk returning False, or PlaySound failing, falls through to L_ERROR; only full
        ' success reaches Exit Sub.
        If Speech_Talk(sTmp, True, 0) = True Then
            If PlaySound("MySpeech.wav", 0) = False Then GoTo L_ERROR
            Exit Sub
        End If

L_ERROR:

        MsgBox("このパソコンでは、システムを利用出来ません。終了します。")
        Me.Close()

    End Sub

End Class
