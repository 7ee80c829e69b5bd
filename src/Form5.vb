''' <summary>
''' Draws a room map into PictureBox1 from row data in mapdata and from the text markers in
''' Form1.okimono. On its first Load the window restores its position, and its size unless
''' auto-sizing is on, and then sizes the picture box from Form1's grid size and margin.
''' Double-clicking the form or the picture calls Form1.部屋マップ表示メイン(1). 部屋マップ表示画像描画 turns each row
''' into points through 頂点配列作成 and paints them onto a new bitmap, then swaps that bitmap into the
''' picture box. Both functions report failure by setting Form1.messagenumber and returning 0 or
''' Nothing.
''' </summary>
Public Class Form5
    Private heyamaphyoujikidouitiset As Boolean

    ''' <summary>
    ''' The flag keeps the settings from being reapplied if Load runs again on the same instance.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初回のみ実行する部分
        If heyamaphyoujikidouitiset = False Then
            With My.Settings
                '起動位置を設定する
                Me.Location = .部屋マップ表示起動位置
                heyamaphyoujikidouitiset = True
                'ウィンドウサイズ自動調整が無効の場合
                If Form1.windowsizejidoutyousei = False Then
                    '起動サイズを設定する
                    Me.Size = .部屋マップ表示前回ウィンドウサイズ
                End If
            End With
            部屋マップ表示設定読込()
        End If
    End Sub

    Private Sub Form5_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only a Normal window's bounds are stored, so minimized or maximized bounds never
            ' replace the remembered ones.
            If Me.WindowState = FormWindowState.Normal Then
                With My.Settings
                    '通常表示の場合、位置を記録
                    .部屋マップ表示起動位置 = Me.Location
                    .部屋マップ表示前回ウィンドウサイズ = Me.Size
                End With
            End If
            ' The bitmap shown is released on close; any exception here is swallowed and only
            ' reported when Form1.errormessage is True.
            With PictureBox1
                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If
            End With
        Catch
            'エラーメッセージを表示する
            If Form1.errormessage = True Then
                MsgBox("Form5_Closing：その他のエラーが発生しました。")
            End If
        End Try
    End Sub


    Public Sub 部屋マップ表示設定読込()
        Dim heyamapwidth As Integer
        Dim frm1 As Form1 = Form1
        ' The map is 34 grid cells square. With gridsize 10 and margin 5, the width is 340 + 1 +
        ' 10 = 351 and the height is 340 + 4 + 10 = 354.
        heyamapwidth = frm1.heyamapgridsize * 34
        With PictureBox1
            .Width = heyamapwidth + 1 + frm1.heyamapmargin * 2
            .Height = heyamapwidth + 4 + frm1.heyamapmargin * 2
            ' With auto-sizing on, the client area is made exactly the picture box's size.
            If frm1.windowsizejidoutyousei = True Then
                '自動調整が有効な場合
                'ウィンドウサイズ自動調整の場合、ＰｉｃｔｕｒｅＢｏｘサイズに合わせてウィンドウサイズを決定する
                Me.ClientSize = New System.Drawing.Size(.Width, .Height)
            End If
        End With
    End Sub

    Private Sub PictureBox1_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox1.DoubleClick


        With Form1
            ' A return of 0 means nothing could be drawn, and Form1 then shows its error message.
            If .部屋マップ表示メイン(1) = 0 Then
                .エラーメッセージ表示()
            End If
        End With


    End Sub

    Private Sub Form5_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick

        With Form1
            If .部屋マップ表示メイン(1) = 0 Then
                '表示するマップがないときは終了
                .エラーメッセージ表示()
            End If
        End With
    End Sub

    Private Sub Form5_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    End Sub

    ''' <summary>
    ''' Returns 1 after replacing PictureBox1's image, or 0 otherwise. katamuki is used only for
    ''' mapid 407 and 408 and falls back to Form1.heyamapkatamukityousei when omitted.
    ''' </summary>
    Public Function 部屋マップ表示画像描画(Optional ByVal katamuki As Integer() = Nothing) As Integer
        Dim bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim gr As Graphics = Graphics.FromImage(bmp)

        Dim i As Integer
        Dim seigyoten As Point()
        Dim okimonoindex As Integer
        Dim gridsize As Integer


        ' These three tools are shared by every row drawn and are disposed in the Finally block.
        Dim brushkaikeisen As New SolidBrush(Form1.iro(27))
        Dim penkaikeisen As New Pen(Form1.iro(28), 1)
        Dim brushkaikeinaka As New SolidBrush(Form1.iro(29))

        Try
            ' Drawing only happens when no message is already pending; otherwise control falls
            ' through to Return 0.
            If Form1.messagenumber = 0 Then
                With Form1
                    gridsize = .heyamapgridsize

                    If .mapid <> 407 AndAlso .mapid <> 408 Then
                        ' Rows are read from mapdata(.mapdataindex) onward. Element 1 holds flags:
                        ' 2 fills with iro(27), 4 fills with iro(29) over that, either one also
                        ' draws the outline, and 1 marks the last row. For example, flags 5 fill
                        ' the inner colour, outline the shape and stop.
                        For i = .mapdataindex To UBound(mapdata)
                            seigyoten = 頂点配列作成(mapdata(i), 0, Nothing)
                            If .messagenumber <> 0 Then
                                Return 0
                            End If
                            If (mapdata(i)(1) And 2) <> 0 Then
                                '・・・塗りつぶすための処理・・・
                                gr.FillPolygon(brushkaikeisen, seigyoten)
                            End If
                            If (mapdata(i)(1) And 4) <> 0 Then
                                '・・・塗りつぶすための処理・・・
                                gr.FillPolygon(brushkaikeinaka, seigyoten)
                            End If
                            If (mapdata(i)(1) And 6) <> 0 Then
                                gr.DrawPolygon(penkaikeisen, seigyoten)
                            End If

                            If (mapdata(i)(1) And 1) <> 0 Then
                                '終了線なら終了
                                Exit For
                            End If
                        Next
                        ' If no row carried flag 1, the loop ends with i one past UBound, which is
                        ' reported as 54.
                        If i > UBound(mapdata) Then
                            .messagenumber = 54
                            Return 0
                        End If
                    Else
                        ' For maps 407 and 408, the rows go onto a temporary bitmap 24 or 25 cells
                        ' wide and 24 cells high, plus 2 pixels. That bitmap is then drawn skewed
                        ' onto bmp.
                        Dim mapsotowidth As Integer
                        If Form1.mapid = 407 Then
                            mapsotowidth = 24
                        Else
                            mapsotowidth = 25
                        End If

                        Using bmp2 As New Bitmap(mapsotowidth * gridsize + 2, 24 * gridsize + 2), gr2 As Graphics = Graphics.FromImage(bmp2) '仮ビットマップオブジェクトとグラフィックオブジェクトを用意
                            Dim hosei As Integer
                            hosei = 1

                            For i = .mapdataindex To UBound(mapdata)
                                ' A hosei of 1 is nonzero, so 頂点配列作成 offsets the points by one
                                ' pixel instead of by heyamapmargin.
                                seigyoten = 頂点配列作成(mapdata(i), hosei, Nothing)
                                If .messagenumber <> 0 Then
                                    Return 0
                                End If
                                If (mapdata(i)(1) And 2) <> 0 Then
                                    gr2.FillPolygon(brushkaikeisen, seigyoten) '仮のやつに書き込む
                                End If
                                If (mapdata(i)(1) And 4) <> 0 Then
                                    gr2.FillPolygon(brushkaikeinaka, seigyoten) '仮のやつに書き込む
                                End If
                                ' Flag 8 draws an open polyline with no closing edge, and only in
                                ' this branch.
                                If (mapdata(i)(1) And 8) <> 0 Then
                                    gr2.DrawLines(penkaikeisen, seigyoten)  '仮のやつに書き込む
                                End If
                                If (mapdata(i)(1) And 6) <> 0 Then
                                    gr2.DrawPolygon(penkaikeisen, seigyoten) '仮のやつに書き込む
                                End If
                                If (mapdata(i)(1) And 1) <> 0 Then
                                    Exit For
                                End If
                            Next

                            If i > UBound(mapdata) Then
                                .messagenumber = 54
                                Return 0
                            End If

                            If katamuki Is Nothing Then
                                katamuki = .heyamapkatamukityousei
                            End If

                            ' With data Nothing and katamuki set, three points come back.
                            ' DrawImage maps them to the upper-left, upper-right and lower-left
                            ' corners of bmp2, which produces a parallelogram.
                            seigyoten = 頂点配列作成(Nothing, Nothing, katamuki)
                            If .messagenumber <> 0 Then
                                Return 0
                            End If

                            gr.DrawImage(bmp2, seigyoten)
                        End Using '仮ビットマップオブジェクトを破棄する（Dispose をコールする）
                    End If
                End With

                'おきもの　2007/02/10

                With Form1
                    ' Column 0 of okimono is a type code, where 0 means an empty slot; columns 1
                    ' and 2 are grid x and y. Each code picks a moji string and an iro colour, and
                    ' codes not listed use moji(18) and iro(26). An empty string draws nothing.
                    ' With x 3, gridsize 10, margin 5 and heyamapmojiitihoseix 2, the text's x is
                    ' 37.
                    For okimonoindex = 0 To Form1.maxokimonosuu - 1
                        If .okimono(okimonoindex, 0) <> 0 Then
                            Select Case .okimono(okimonoindex, 0)
                                Case 212
                                    If .moji(0).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(0))
                                            gr.DrawString(.moji(0), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 213
                                    If .moji(1).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(1))
                                            gr.DrawString(.moji(1), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 206
                                    If .moji(15).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(23))
                                            gr.DrawString(.moji(15), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 201
                                    If .moji(11).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(19))
                                            gr.DrawString(.moji(11), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 204
                                    If .moji(12).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(20))
                                            gr.DrawString(.moji(12), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 214
                                    If .moji(16).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(24))
                                            gr.DrawString(.moji(16), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 202
                                    If .moji(17).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(25))
                                            gr.DrawString(.moji(17), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 208
                                    If .moji(13).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(21))
                                            gr.DrawString(.moji(13), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case 210
                                    If .moji(14).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(22))
                                            gr.DrawString(.moji(14), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If

                                Case Else
                                    If .moji(18).Length <> 0 Then
                                        Using Brushmoji As New SolidBrush(.iro(26))
                                            gr.DrawString(.moji(18), .heyamapfont, Brushmoji, New Point(.okimono(okimonoindex, 1) * gridsize + .heyamapmargin + .heyamapmojiitihoseix, .okimono(okimonoindex, 2) * gridsize + .heyamapmargin + .heyamapmojiitihoseiy))
                                        End Using
                                    End If
                            End Select
                        End If
                    Next
                End With

                With PictureBox1
                    ' The old image is disposed before the new bitmap replaces it, and the Finally
                    ' block then leaves bmp alone.
                    If .Image IsNot Nothing Then
                        .Image.Dispose()
                    End If
                    .Image = bmp
                End With

                Return 1
            End If
            Return 0
        Catch
            ' Any exception raised while drawing is reported as 51.
            Form1.messagenumber = 51
            Return 0
        Finally
            ' Runs on every return, including the early ones. bmp is left alone once the
            ' PictureBox keeps it.
            If PictureBox1.Image IsNot bmp Then bmp.Dispose()
            brushkaikeisen.Dispose()
            penkaikeisen.Dispose()
            brushkaikeinaka.Dispose()
            gr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds points for one map row. In row mode, elements 10 and 11 give the start cell and
    ''' elements from 12 onward give step lengths in cells, alternating between vertical and
    ''' horizontal. When katamuki is given, three skew corner points are returned instead.
    ''' </summary>
    Public Function 頂点配列作成(ByVal data As Integer(), Optional ByVal hosei As Integer = 0, Optional ByVal katamuki As Integer() = Nothing) As Point()
        Dim hassinsisengousa As Integer
        Dim gridsize As Integer
        Dim seigyoten As Point()
        Try
            Dim sisucount As Integer
            With Form1
                gridsize = .heyamapgridsize

                If katamuki Is Nothing Then
                    If data Is Nothing Then
                        Form1.messagenumber = 55
                        Return Nothing
                    End If
                    ' The row needs at least 13 elements. A 16-element row gives sisucount 6 and 5
                    ' points: the start plus the steps in data(12) to data(15).
                    sisucount = UBound(data) + 1 - 10
                    If sisucount < 3 Then
                        Form1.messagenumber = 56
                        Return Nothing
                    End If
                    seigyoten = New Point(sisucount - 2) {}

                    '起点は1+hosei,1+hosei pixel
                    'ループは3個目から始める　2005/03/21
                    'hassinsisengousaを初期化し、hassinsisengousaがゼロならpra(11)を起点とし、1ならpra(10)を起点 2005/04/02

                    If hosei = 0 Then
                        ' A hosei of 0 is replaced by the margin, so the 1 passed for maps 407 and
                        ' 408 gives a one-pixel offset with no margin.
                        hosei = .heyamapmargin
                    End If

                    seigyoten(0) = New Point(data(10) * gridsize + hosei, data(11) * gridsize + hosei)
                    ' With flag 16 clear, odd steps go vertical first. For example, start (2,3) at
                    ' gridsize 10 with margin 5 gives (25,35), then data(12)=4 gives (25,75), then
                    ' data(13)=6 gives (85,75). With flag 16 set, the first step goes horizontal.
                    If (data(1) And 16) = 0 Then
                        hassinsisengousa = 1
                    End If

                    For i = 1 To sisucount - 2
                        If (i And 1) = hassinsisengousa Then
                            seigyoten(i) = New Point(seigyoten(i - 1).X, seigyoten(i - 1).Y + data(i + 11) * gridsize)
                        Else
                            seigyoten(i) = New Point(seigyoten(i - 1).X + data(i + 11) * gridsize, seigyoten(i - 1).Y)
                        End If
                    Next
                    Return seigyoten
                Else
                    seigyoten = New Point(2) {}

                    Dim hosei2 As Integer
                    hosei2 = 0
                    ' Map 408 reads katamuki(6) to katamuki(11), and other maps read elements 0 to
                    ' 5, so katamuki must hold 12 elements for 408.
                    If .mapid = 408 Then
                        hosei2 = 6
                    End If

                    ' The base corners are the top middle (17g, 0), the right middle (34g, 17g)
                    ' and the left middle (0, 17g), plus the margin. Each coordinate is shifted by
                    ' katamuki times 0.2 cells and rounded by CInt: with gridsize 10 and a value
                    ' of 5, the shift is 10 pixels.
                    Return {New Point(17 * gridsize + CInt(gridsize * katamuki(hosei2) * 0.2) + .heyamapmargin, CInt(gridsize * katamuki(1 + hosei2) * 0.2) + .heyamapmargin),
                            New Point(34 * gridsize + CInt(gridsize * katamuki(2 + hosei2) * 0.2) + .heyamapmargin, 17 * gridsize + CInt(gridsize * katamuki(3 + hosei2) * 0.2) + .heyamapmargin),
                            New Point(CInt(gridsize * katamuki(4 + hosei2) * 0.2) + .heyamapmargin, 17 * gridsize + CInt(gridsize * katamuki(5 + hosei2) * 0.2) + .heyamapmargin)}
                End If
            End With
        Catch
            ' Any exception, such as an index beyond the end of a short row or of katamuki, is
            ' reported as 53, and Nothing is returned.
            Form1.messagenumber = 53
            Return Nothing
        End Try
    End Function

End Class
