''' <summary>
''' Shows a list view and a button whose layout comes from fields on Form1, and keeps the window's
''' position and size in My.Settings. On the first Load only, it restores the saved location,
''' restores the saved size only when Form1's auto-sizing is off, and then applies the layout.
''' Closing saves the bounds only in the Normal window state. The button resets a status on Form1,
''' sets mapkousinzumi, runs Form1's identification routine with 1, and shows Form1's error message
''' if messagenumber is set.
''' </summary>
Public Class Form6
    Dim itemsikibetukidouitiset As Boolean
    Public Sub アイテム識別設定読込()
        With ListView1
            .Width = Form1.itemsikibetuwidth
            .Height = Form1.itemsikibetuheight
            .Left = Form1.itemsikibetumargin
            .Top = Form1.itemsikibetumargin
            .Font = Form1.itemsikibetufont
            If Form1.windowsizejidoutyousei Then
                ' With a margin of 10 and a width of 300, the client width is 320. The third
                ' margin and the 23 pixels leave room for Button1 under the list.
                Me.ClientSize = New Size(.Width + Form1.itemsikibetumargin * 2, .Height + Form1.itemsikibetumargin * 3 + 23)
            End If

            ' Centres Button1 under the list. Integer division keeps the result in whole pixels.
            Button1.Left = .Width \ 2 + Form1.itemsikibetumargin - Button1.Width \ 2
            Button1.Top = .Height + Form1.itemsikibetumargin * 2

            ' Needs at least five columns in ListView1, or Columns.Item throws.
            For i As Integer = 0 To 4
                .Columns.Item(i).Width = Form1.itemsikibetucolwidth
            Next

        End With

    End Sub

    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles Me.Load
        If itemsikibetukidouitiset = False Then
            With My.Settings
                Me.Location = .アイテム識別起動位置
                itemsikibetukidouitiset = True

                If Form1.windowsizejidoutyousei = False Then
                    Me.Size = .アイテム識別前回ウィンドウサイズ
                End If
            End With

            アイテム識別設定読込()

        End If
    End Sub


    Private Sub Form6_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' DoubleBuffered is not public, so reflection is used to set it.
        Me.ListView1.GetType.InvokeMember("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetProperty, Nothing, Me.ListView1, New Object() {True})
    End Sub

    Private Sub Form6_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.WindowState = FormWindowState.Normal Then
            With My.Settings
                .アイテム識別起動位置 = Me.Location
                .アイテム識別前回ウィンドウサイズ = Me.Size
            End With
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        With Form1
            .itemsikibetustatus = 0
            .mapkousinzumi = True
            .アイテム識別メイン(1)
            If .messagenumber Then
                .エラーメッセージ表示()
            End If
            ' mapkousinzumi stays True only while the routine and any error message run.
            .mapkousinzumi = False
        End With
    End Sub
End Class
