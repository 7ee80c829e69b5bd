''' <summary>
''' Shows My.Settings in a property grid; applying saves them, can swap in a typed process ID,
''' reloads Form1's settings and map colours, lets Form4, Form5 and Form6 reload their settings when
''' open, then shows each one its setting turns on.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = My.Settings
    End Sub

    '適用 設定を保存して、起動時と同じように反映する
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        My.Settings.Save()
        With Form1
            ' A nonzero process ID replaces the one IDとハンドル取得 looks up.
            If NumericUpDown1.Value <> 0 Then
                ' The old handle is closed before procid changes; the settings test then reads
                ' hProcess as 0.
                .ハンドル閉じる()
                .procid = CInt(NumericUpDown1.Value)
            End If
            .設定読み込み()
            .マップ色塗り(0)
            If Form4 IsNot Nothing AndAlso Form4.Visible Then Form4.経験値予測設定読込()
            If Form5 IsNot Nothing AndAlso Form5.Visible Then Form5.部屋マップ表示設定読込()
            If Form6 IsNot Nothing AndAlso Form6.Visible Then Form6.アイテム識別設定読込()
            If .expyosoku = True Then Form4.Show()
            If .heyamaphyouji = True Then Form5.Show()
            If .itemsikibetu = True Then Form6.Show()
        End With
    End Sub
End Class
