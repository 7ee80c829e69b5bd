''' <summary>
''' Shows a ListView whose size, margin and font come from values held on Form1, with a button
''' centred beneath it that reruns Form1's 経験値予測メイン. On its first Load the window takes its
''' position, and its size unless Form1.windowsizejidoutyousei is on, from My.Settings, and then
''' lays out its controls. Closing writes the position and size back to My.Settings and clears
''' Form1's expyosokuset and nextexpset flags.
''' </summary>
Public Class Form4
    'フォームの表示位置・ウィンドウサイズの読込を初回だけにするため
    Private keikenntiyosokukidouitiset As Boolean

    ''' <summary>
    ''' The flag keeps the saved position and size from being reapplied if Load runs again on the
    ''' same instance.
    ''' </summary>
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初回のみ実行する部分

        If keikenntiyosokukidouitiset = False Then
            With My.Settings
                '起動位置を設定する
                Me.Location = .経験値予測起動位置
                'ウィンドウサイズの読込をまだ行っていない場合
                keikenntiyosokukidouitiset = True

                '自動調整が無効な場合
                If Form1.windowsizejidoutyousei = False Then
                    '起動サイズを設定する
                    Me.Size = .経験値予測前回ウィンドウサイズ
                End If
            End With
            経験値予測設定読込()
        End If
    End Sub

    Private Sub Form4_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' DoubleBuffered is a non-public ListView property, so it can only be set through
        ' reflection; setting it cuts flicker when the list redraws.
        ListView1.GetType.InvokeMember("DoubleBuffered", Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, ListView1, New Object() {True})
    End Sub

    Private Sub Form4_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        With My.Settings
            ' Only the Normal state is saved, so minimized or maximized bounds never overwrite the
            ' stored ones.
            If Me.WindowState = FormWindowState.Normal Then
                '通常表示の場合、位置を記録
                .経験値予測起動位置 = Me.Location
                .経験値予測前回ウィンドウサイズ = Me.Size
            End If
        End With
        Dim frm1 = Form1
        frm1.expyosokuset = False
        frm1.nextexpset = False
    End Sub

    '　【　経験値予測ウィンドウの設定を読み込む　】
    Public Sub 経験値予測設定読込()
        With ListView1
            Dim frm1 As Form1 = Form1
            .Width = frm1.expwidth
            .Height = frm1.expheight
            .Left = frm1.expmargin
            .Top = frm1.expmargin
            .Font = frm1.expfont
            'ウィンドウサイズを変更する設定の場合
            If frm1.windowsizejidoutyousei = True Then '処理を短縮できそうだ・・・
                '自動調整が有効な場合
                'リストビューの幅、高さ、余白を加算してクライアントサイズを決定する
                Me.ClientSize = New Size(.Width + frm1.expmargin * 2, .Height + frm1.expmargin * 3 + 23)
                '　↓　23は更新ボタン用　↓　
            End If
            ' This centres the button under the list: with width 200, margin 5 and a 75-wide
            ' button, Left = 100 + 5 - 37 = 68. Top sits two margins below the list, inside the
            ' 23-pixel strip added to ClientSize.
            Button1.Left = .Width \ 2 + frm1.expmargin - Button1.Width \ 2
            Button1.Top = .Height + frm1.expmargin * 2

        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Dim frm1 = Form1
        ' Both flags are cleared before the rerun, just as on close; a result of 0 means failure
        ' and brings up Form1's error message.
        frm1.expyosokuset = False
        frm1.nextexpset = False
        If frm1.経験値予測メイン() = 0 Then
            frm1.エラーメッセージ表示()
        End If

    End Sub
End Class
