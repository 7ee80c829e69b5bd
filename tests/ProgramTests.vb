'The program's own rules, through Form1 as the program starts it; no game runs here.
Public Class ProgramTests

    <Fact>
    Public Sub StartShowsForm1WithA9x9Grid()
        OnUI(Sub()
                 ' Form1 is the main form, visible on start, with a 9 × 9 grid: four room columns
                 ' between five passage columns, and rows alike.
                 Assert.Same(F1, maruguri2.My.MyProject.Application.ApplicationContext.MainForm)
                 Assert.True(F1.Visible)
                 Assert.Equal(9, F1.DataGridView1.RowCount)
                 Assert.Equal(9, F1.DataGridView1.ColumnCount)
             End Sub)
    End Sub

    <Fact>
    Public Sub MapRecordCheckAcceptsAValidRecordAndRefusesEachBadKind()
        OnUI(Sub()
                 ' The valid record returns 1; each entry below breaks the one rule its key names
                 ' and must return 0.
                 Dim valid = {0, 3, 2, 9, 4, 5, 7, 8, 10, 16}
                 Assert.Equal(1, F1.マップデータ判定(valid, 0))
                 Dim bad = New Dictionary(Of String, Integer()) From {
                     {"layout past 4", {5, 3, 2, 9, 4, 5, 7, 8, 10, 16}},
                     {"room past 16", {0, 3, 2, 9, 4, 17, 7, 8, 10, 16}},
                     {"start not of the layout", {0, 4, 2, 9, 3, 5, 7, 8, 10, 16}},
                     {"goal not of the layout", {0, 3, 4, 9, 2, 5, 7, 8, 10, 16}},
                     {"third room not of the layout", {0, 3, 2, 4, 9, 5, 7, 8, 10, 16}},
                     {"last room not of the layout", {0, 3, 2, 9, 4, 5, 7, 8, 16, 10}},
                     {"a room twice", {0, 3, 2, 9, 4, 5, 7, 5, 10, 16}}}
                 For Each kind In bad
                     Assert.True(F1.マップデータ判定(kind.Value, 0) = 0, kind.Key)
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub MapBuildPutsStartAndGoalLabelsOnTheirRooms()
        OnUI(Sub()
                 Dim record = {0, 3, 2, 9, 4, 5, 7, 8, 10, 16}
                 For i = 0 To 9
                     F1.QD(i + 1) = record(i)
                 Next
                 ' マップデータ作成 builds the map from the loaded words and マップ色塗り colours it: S in room
                 ' 3, G in room 2, 脱 in room 16, room 1 blank.
                 F1.マップデータ作成(0)
                 F1.マップ色塗り(0)
                 Assert.Equal("S", RoomText(3))
                 Assert.Equal("G", RoomText(2))
                 Assert.Equal("脱", RoomText(16))
                 Assert.Equal("", RoomText(1))
                 ' Room 3's cell is column ((3 - 1) Mod 4) × 2 + 1 = 5, row ((3 - 1) \ 4) × 2 + 1
                 ' = 1, as RoomText computes.
                 Assert.Equal(Settings.色スタート地点, F1.DataGridView1.Item(5, 1).Style.BackColor)
                 ' Clearing leaves the shared form empty for the tests after.
                 F1.マップクリア()
             End Sub)
    End Sub

    <Fact>
    Public Sub ExpTableAndLevelCosts()
        OnUI(Sub()
                 ' The expected table grows by 1.2 a level with fractions dropped: 100, 120, 144,
                 ' then 144 × 1.2 = 172.8 gives 172.
                 F1.経験値計算100まで()
                 Assert.Equal({0, 100, 120, 144, 172}, F1.saisyomaxexp.Take(5).ToArray())
                 Assert.Equal(11200, F1.saisyomaxexp(27)) 'past 9999, rounded down to hundreds
                 Assert.Equal(5680000, F1.saisyomaxexp(100))
                 ' Level 101 costs 50000 more than level 100.
                 Assert.Equal(5680000 + 50000, F1.最大経験値取得(101, 0))
                 Assert.Equal(30000, F1.最大経験値取得(60, 70)) 'below the highest level reached
                 Assert.Equal(99990000, F1.最大経験値取得(2000, 0))
                 F1.charalv(0) = 2
                 F1.sainougenkai(0) = 4
                 F1.maxtoutatulv(0) = 0
                 F1.expamari(0) = 900
                 ' Level 2 with talent limit 4: the costs of levels 2 and 3, 120 and 144, come off
                 ' 900, leaving 636.
                 F1.才能限界までの経験値差取得(0)
                 Assert.Equal(900L - 120 - 144, F1.expamari(0))
                 F1.charalv(0) = 4
                 F1.expamari(0) = 900
                 ' At the talent limit itself nothing is left over, so expamari drops to 0.
                 F1.才能限界までの経験値差取得(0)
                 Assert.Equal(0L, F1.expamari(0))
             End Sub)
    End Sub

    <Theory>
    <InlineData(1, 351L)>
    <InlineData(2, 12636L)>
    <InlineData(3, 88452L)>
    Public Sub BossExpForEachWorld(world As Integer, gain As Long)
        OnUI(Sub()
                 With F1
                     ' Each field the boss calculation reads is set by hand, so only the world
                     ' differs between the three cases.
                     .messagenumber = 0
                     .siyouversion = 0
                     .keisannninnzuu = 1
                     .ptbsum = 3
                     .ptasum = 5
                     .kaisou = 10
                     .usirokarasidou = 20
                     .world = world
                     .expbonus = 50
                     .nibaimode = 0
                     .sendoulv = 0
                     .charalv(0) = 80
                     .sainougenkai(0) = 81
                     .maxtoutatulv(0) = 0
                     .genzaiexp(0) = 0
                     .tourokujyoutai(0) = 0
                     .expbairitu(0) = 30
                     ' It returns 1 on success; the left-over is the gain minus the cost of level
                     ' 80.
                     Assert.Equal(1, .経験値予測ボス戦時経験値計算())
                     Assert.Equal(gain, .kakutokuexp(0))
                     Assert.Equal(gain - .最大経験値取得(80, 0), .expamari(0))
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub OutlineErrors55And56()
        OnUI(Sub()
                 F1.messagenumber = 0
                 ' Nothing gives Nothing and message 55; an entry with doors unlike Data's and no
                 ' steps after its start cell gives message 56.
                 Assert.Null(maruguri2.My.MyProject.Forms.Form5.頂点配列作成(Nothing))
                 Assert.Equal(55, F1.messagenumber)
                 F1.messagenumber = 0
                 Assert.Null(maruguri2.My.MyProject.Forms.Form5.頂点配列作成({101, 1, 0, 16, 16, 33, 33, 16, 16, 0, 1, 1}))
                 Assert.Equal(56, F1.messagenumber)
                 ' Resetting messagenumber keeps these messages from reaching the next test.
                 F1.messagenumber = 0
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsScreenAppliedResizesTheGrid()
        OnUI(Sub()
                 Dim f2 = maruguri2.My.MyProject.Forms.Form2
                 f2.Show()
                 Assert.Same(Settings, f2.PropertyGrid1.SelectedObject)
                 Try
                     ' Column 1 takes the room length; the grid is 4 × 40 for rooms + 5 × 9 for
                     ' passages + 3 = 208 wide.
                     Settings.マップ部屋の長さ = 40
                     f2.Button1.PerformClick()
                     Assert.Equal(40, F1.DataGridView1.Columns(1).Width)
                     Assert.Equal(40 * 4 + 9 * 5 + 3, F1.DataGridView1.Width)
                 Finally
                     ' Put back to 30 and applied again even when an assertion has failed.
                     Settings.マップ部屋の長さ = 30
                     f2.Button1.PerformClick()
                     f2.Close()
                 End Try
                 Assert.Equal(30, F1.DataGridView1.Columns(1).Width)
                 'A process ID given there replaces the one looked up, and the old handle is closed.
                 Dim own = Process.GetCurrentProcess().Id
                 ' The test's own process ID gives IDとハンドル取得 a process to open, so a nonzero
                 ' handle exists to close.
                 F1.procid = own
                 Assert.Equal(1, F1.IDとハンドル取得())
                 Assert.NotEqual(0, F1.hProcess)
                 f2 = maruguri2.My.MyProject.Forms.Form2
                 f2.Show()
                 ' A nonzero value replaces procid and closes the handle, which then reads 0.
                 f2.NumericUpDown1.Value = 1
                 f2.Button1.PerformClick()
                 f2.Close()
                 Assert.Equal(1, F1.procid)
                 Assert.Equal(0, F1.hProcess)
                 F1.マップクリア()
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsSavedAreReadBack()
        OnUI(Sub()
                 Dim place = Settings.経験値予測起動位置
                 ' A saved value must survive Reload, while three untouched settings keep the
                 ' defaults the harness set at start.
                 Settings.経験値予測起動位置 = New Point(300, 40)
                 Settings.Save()
                 Settings.Reload()
                 Assert.Equal(New Point(300, 40), Settings.経験値予測起動位置)
                 Assert.Equal(Color.Black, Settings.色柱)
                 Assert.Equal("S", Settings.文字スタート地点)
                 Assert.Equal(9.0F, Settings.マップフォント.Size)
                 Settings.経験値予測起動位置 = place
             End Sub)
    End Sub

    <Fact>
    Public Sub MapFetchWithNoGameEndsInMessage1AndAClearedMap()
        OnUI(Sub()
                 ' The map is filled by hand first, so the error path's clearing can be seen with
                 ' no game running.
                 F1.マップクリア()
                 F1.QD(1) = 0
                 F1.QD(2) = 3
                 F1.マップデータ作成(0)
                 F1.マップ色塗り(0)
                 Assert.Equal("S", RoomText(3))
                 ' メモリ読込 gives 0 and message 1; エラーメッセージ表示 then resets the message, clears the map
                 ' and leaves Timer1 off.
                 Assert.Equal(0, F1.メモリ読込())
                 Assert.Equal(1, F1.messagenumber)
                 F1.エラーメッセージ表示()
                 Assert.Equal(0, F1.messagenumber)
                 Assert.Equal("", RoomText(3))
                 Assert.False(F1.Timer1.Enabled)
             End Sub)
    End Sub
End Class
