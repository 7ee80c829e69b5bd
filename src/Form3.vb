''' <summary>
''' Lets the user pick the real map address from up to three candidates gathered by Form1, drawing
''' each candidate in its own 9x9 grid. On Shown it records the starting candidate count, copies the
''' live candidates from Form1.mapkouho into sanmapkouho, and fills the grids. A numbered button
''' rechecks that candidate's memory and passes its address and data to Form1's map, experience,
''' item and room routines. Button4 rereads every candidate, drops the ones that fail, and then
''' finalizes, closes, or redraws. Form1.QD is shared scratch space that is overwritten for every
''' grid drawn.
''' </summary>
Public Class Form3
    ''' <summary>
    ''' One row per shown candidate (0 to 2). Columns 0 to 9 hold the ten data values and column 10
    ''' holds the memory address. A zero in column 1 marks an empty slot.
    ''' </summary>
    Dim sanmapkouho(2, 10) As Integer
    ''' <summary>
    ''' Count taken at Shown time. Failed rows of Form1.mapkouho are zeroed in place rather than
    ''' removed, so the loops keep scanning this many rows even after Form1.mapkouhosuu falls.
    ''' </summary>
    Dim saisyomapkouhosuu As Integer
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Each click handler clears the current cell, so the grids stay display-only with no
        ' selection highlight.
        DataGridView1.CurrentCell = Nothing
    End Sub


    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub DataGridView2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellClick
        DataGridView2.CurrentCell = Nothing
    End Sub

    Private Sub DataGridView2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        DataGridView2.CurrentCell = Nothing
    End Sub

    Private Sub DataGridView3_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellClick
        DataGridView3.CurrentCell = Nothing
    End Sub

    Private Sub DataGridView3_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellDoubleClick
        DataGridView3.CurrentCell = Nothing
    End Sub

    Private Sub Form3_shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        saisyomapkouhosuu = Form1.mapkouhosuu
        ' With three or more candidates, the form is widened to make room for the third grid.
        If saisyomapkouhosuu > 2 Then
            Me.Width = 563
        Else
            Me.Width = 383
        End If
        三番目までの候補作成()
        候補選択画面読込()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        選択ボタン(0)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        選択ボタン(1)
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        選択ボタン(2)
    End Sub
    ''' <summary>
    ''' 番数 is the sanmapkouho row, 0 to 2, passed by Button1 to Button3.
    ''' </summary>
    Public Sub 選択ボタン(ByVal 番数 As Integer)
        Dim l As Integer
        Dim f1 = Form1
        If f1.IDとハンドル取得() = 0 Then
            If f1.errormessage Then MsgBox("プロセスIDまたはプロセスハンドルが取得できませんでした。")
            Exit Sub
        End If
        'マップ候補データ上のエリア数値を参照して取得できるかチェック
        f1.ret = Form1.ReadProcessMemory(f1.hProcess, sanmapkouho(番数, 10), f1.mapbuf(0), Form1.checkkosuu * 4, f1.read)
        If f1.ret Then
            ' A result of 0 rejects the candidate. Nothing in Form1 has been changed at this
            ' point.
            If f1.マップデータ判定(f1.mapbuf, 0, 0) = 0 Then
                If f1.errormessage Then MsgBox("このマップ候補は現在データ判定NGです。正しい候補を選択して下さい。")
                Exit Sub
            End If
            ' QD is used from index 1, so mapbuf(0..9) lands in QD(1..10).
            For l = 0 To 9
                f1.QD(l + 1) = f1.mapbuf(l)
            Next
        Else
            If f1.errormessage Then MsgBox("このマップ候補は現在メモリ読込不可です。正しい候補を選択して下さい。")
            Exit Sub
        End If
        ' The address is committed only after both checks pass. The calls that follow match
        ' Button4's single-survivor path.
        f1.mapaddress = sanmapkouho(番数, 10)
        f1.マップデータ作成(0)
        f1.マップ色塗り(0)
        f1.自動更新を自動判断()
        f1.経験値予測メイン()
        f1.アイテム識別メイン(0)
        f1.部屋マップ表示メイン(0)
        If f1.messagenumber <> 0 Then f1.エラーメッセージ表示()
        f1.ラベル更新()
        f1.mapkousinzumi = False
        Me.Close()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim m As Integer
        Dim l As Integer
        Dim k As Integer
        Dim f1 = Form1
        If f1.IDとハンドル取得() = 0 Then
            If f1.errormessage Then MsgBox("プロセスIDまたはプロセスハンドルが取得できませんでした。")
            Exit Sub
        End If
        ' Rows cleared by an earlier pass have column 1 equal to zero and are skipped.
        For k = 0 To saisyomapkouhosuu - 1
            If f1.mapkouho(k, 1) <> 0 Then
                ' l is a keep flag: 1 keeps the candidate, 0 drops it.
                l = 1
                f1.ret = Form1.ReadProcessMemory(f1.hProcess, f1.mapkouho(k, 10), f1.mapbuf(0), Form1.checkkosuu * 4, f1.read)

                If f1.ret Then
                    If f1.マップデータ判定(f1.mapbuf, 0, 0) = 0 Then
                        l = 0
                    Else
                        For m = 0 To 9
                            ' Refreshes columns 0 to 9 with current memory. Column 10, the
                            ' address, is kept.
                            f1.mapkouho(k, m) = f1.mapbuf(m)
                        Next
                    End If
                Else
                    l = 0
                End If
                If l = 0 Then
                    For m = 0 To 10
                        f1.mapkouho(k, m) = 0
                    Next
                    ' The guard keeps the count from going below zero.
                    If f1.mapkouhosuu > 0 Then f1.mapkouhosuu -= 1
                End If
            End If
        Next
        三番目までの候補作成()
        ' Example: three candidates, two fail, so the count drops to 1. After recompaction the
        ' survivor sits in sanmapkouho row 0.
        If f1.mapkouhosuu = 1 Then
            For l = 0 To 9
                f1.QD(l + 1) = sanmapkouho(0, l)
            Next
            f1.mapaddress = sanmapkouho(0, 10)
            If f1.normalmessage Then MsgBox("マップ候補が1つだけになりました。マップアドレスを確定します。")
            f1.マップデータ作成(0)
            f1.マップ色塗り(0)
            f1.自動更新を自動判断()
            f1.経験値予測メイン()
            f1.アイテム識別メイン(0)
            f1.部屋マップ表示メイン(0)
            If f1.messagenumber <> 0 Then f1.エラーメッセージ表示()
            f1.ラベル更新()
            f1.mapkousinzumi = False
            Me.Close()
        ElseIf f1.mapkouhosuu <= 0 Then
            If f1.errormessage Then MsgBox("マップ候補がありません。候補選択画面表示後、マルグリッド迷宮X層のクエスト外で実行したと考えられます。" & vbCrLf & "再度マップ取得を行って下さい。")
            Me.Close()
        Else
            候補選択画面読込()
            If f1.normalmessage Then MsgBox("マップ候補は残り" & f1.mapkouhosuu & "個あります。")
        End If
    End Sub
    ''' <summary>
    ''' Each grid is fixed at 9x9 cells of 18 pixels.
    ''' </summary>
    Public Sub 候補選択画面読込()
        Dim m As Integer
        DataGridView1.ColumnCount = 9
        DataGridView1.RowCount = 9
        DataGridView2.ColumnCount = 9
        DataGridView2.RowCount = 9
        DataGridView3.ColumnCount = 9
        DataGridView3.RowCount = 9
        For m = 0 To 8
            DataGridView1.Rows(m).Height = 18
            DataGridView1.Columns(m).Width = 18
            DataGridView2.Rows(m).Height = 18
            DataGridView2.Columns(m).Width = 18
            DataGridView3.Rows(m).Height = 18
            DataGridView3.Columns(m).Width = 18
        Next
        Dim f1 = Form1
        ' Controls beyond the current count are hidden first. The blocks below make the remaining
        ' ones visible again.
        If f1.mapkouhosuu < 3 Then
            DataGridView3.Visible = False
            Label3.Visible = False
            Button3.Visible = False
        End If
        If f1.mapkouhosuu < 2 Then
            DataGridView2.Visible = False
            Label2.Visible = False
            Button2.Visible = False
        End If
        If f1.mapkouhosuu < 1 Then
            DataGridView1.Visible = False
            Label1.Visible = False
            Button1.Visible = False
        End If


        If f1.mapkouhosuu >= 1 Then
            For m = 0 To 9
                ' QD is overwritten with each candidate's data before the build and paint calls.
                ' Argument 1 to 3 pairs with grid 1 to 3.
                f1.QD(m + 1) = sanmapkouho(0, m)
            Next
            f1.マップデータ作成(1)
            f1.マップ色塗り(1)
            ' Shows the candidate's address in hexadecimal.
            Label1.Text = Hex(sanmapkouho(0, 10))
            DataGridView1.Visible = True
            Label1.Visible = True
            Button1.Visible = True
        End If
        If f1.mapkouhosuu >= 2 Then
            For m = 0 To 9
                f1.QD(m + 1) = sanmapkouho(1, m)
            Next
            f1.マップデータ作成(2)
            f1.マップ色塗り(2)
            Label2.Text = Hex(sanmapkouho(1, 10))
            DataGridView2.Visible = True
            Label2.Visible = True
            Button2.Visible = True
        End If
        If f1.mapkouhosuu >= 3 Then
            For m = 0 To 9
                f1.QD(m + 1) = sanmapkouho(2, m)
            Next
            f1.マップデータ作成(3)
            f1.マップ色塗り(3)
            Label3.Text = Hex(sanmapkouho(2, 10))
            DataGridView3.Visible = True
            Label3.Visible = True
            Button3.Visible = True
        End If
        Label4.Text = "候補数：" & f1.mapkouhosuu
        f1.mapkousinzumi = False
    End Sub
    Public Sub 三番目までの候補作成()
        ' Clearing first stops slots from a previous pass from surviving when fewer candidates
        ' remain.
        Array.Clear(sanmapkouho, 0, sanmapkouho.Length)
        Dim m As Integer
        Dim l As Integer
        Dim k As Integer
        Dim f1 = Form1

        For m = 0 To saisyomapkouhosuu - 1
            ' A nonzero column 1 is converted to True, marking a live candidate.
            If f1.mapkouho(m, 1) Then
                For l = 0 To 2
                    ' Each candidate fills the first empty slot. Example: with live rows 0, 2, 3
                    ' and 5, the slots get rows 0, 2 and 3, and row 5 is not shown.
                    If sanmapkouho(l, 1) = 0 Then
                        For k = 0 To 10
                            sanmapkouho(l, k) = f1.mapkouho(m, k)
                        Next
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
End Class
