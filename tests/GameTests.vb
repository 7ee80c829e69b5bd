'The jobs that read the game, through Form1 as the program joins them, with the game stand-in running.
Public Class GameTests

    'マップ取得 from a cleared state, as a user presses it.
    Private Shared Sub Fetch()
        F1.マップクリア()
        F1.Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' Joins each row's cell texts with single spaces and strips NUL characters, so a row compares
    ''' as one plain string such as "剣士アキラ 765".
    ''' </summary>
    Private Shared Function ListRows(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(row) String.Join(" ", row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(cell) Replace(cell.Text, vbNullChar, "")))).ToArray()
    End Function

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub MapFetchAdoptsTheEstimatedAddress(twoWays As Boolean)
        ' Game starts with one more copy of the map record at &H600800, apart from the record laid
        ' out among its objects, so the scan can meet two matching records.
        Using game As New Game("+copy 600800 0 3 2 9 4 5 7 8 10 16")
            OnUI(Sub()
                     ' Every test drives the one shared program, so the setting is applied through
                     ' 設定読み込み, as Form2's apply does, and is put back in Finally.
                     Settings.マップ二系統検索 = twoWays
                     F1.設定読み込み()
                     Try
                         Fetch()
                         Assert.Equal(0, F1.messagenumber)
                         ' The adopted address must be the estimate, not the copy at &H600800.
                         Assert.Equal(F1.suiteimapaddress, F1.mapaddress)
                         Assert.NotEqual(&H600800, F1.mapaddress)
                         Assert.Equal(If(twoWays, 2, 1), F1.mapkouhosuu) 'the full scan also finds the copy
                         ' RoomText takes odd cells: room 16 is column ((16 - 1) Mod 4) × 2 + 1 =
                         ' 7, row ((16 - 1) \ 4) × 2 + 1 = 7.
                         Assert.Equal("S", RoomText(3))
                         Assert.Equal("G", RoomText(2))
                         Assert.Equal("脱", RoomText(16))
                     Finally
                         Settings.マップ二系統検索 = True
                         F1.設定読み込み()
                     End Try
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub FullScanKeepsTheFirstCandidatesWhenMoreTurnUp()
        'Thirty copies of the map record and ten of the location run, all below the real ones.
        Dim copies = Enumerable.Range(0, 30).Select(Function(k) "+copy " & Hex(&H600400 + k * &H30) & " 0 3 2 9 4 5 7 8 10 16").Concat(
                     Enumerable.Range(0, 10).Select(Function(k) "+copy " & Hex(&H600C00 + k * &H40) & " 2060 2061 2062 0 2063 2064 2065 2066 0 4"))
        ' Map copies lie every &H30 bytes from &H600400 to &H600970, and run copies every &H40
        ' from &H600C00 to &H600E40, all below the handle table at &H601000.
        Using game As New Game(copies.ToArray())
            OnUI(Sub()
                     Fetch()
                     Assert.Equal(0, F1.messagenumber)
                     ' Counting the laid-out ones, 31 records and 11 runs are in memory, yet the
                     ' counts stop at 30 and 10 and the estimates are still adopted.
                     Assert.Equal({30, 10}, {F1.mapkouhosuu, F1.genzaitikouhosuu})
                     Assert.Equal({F1.suiteimapaddress, F1.suiteigenzaitiaddress}, {F1.mapaddress, F1.genzaitiaddress})
                     Assert.Equal("G", RoomText(2))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LocationAdoptsTheOneCandidateAndFramesItsRoom()
        ' With no copies planted, the one location candidate is the run written into the game
        ' record, its last word the room.
        Using game As New Game("room 4")
            OnUI(Sub()
                     Fetch()
                     Assert.Equal(1, F1.genzaitikouhosuu)
                     ' AtoV of the adopted address gives 4, the room that ends the run.
                     Assert.Equal(4, F1.AtoV(F1.genzaitiaddress))
                     Assert.True(F1.PictureBox1.Visible)
                     ' FramePlace(4) = (30 × 3 + 9 × 4, 9) = (126, 9): three rooms and four
                     ' passages to the left, one passage above.
                     Assert.Equal(FramePlace(4), F1.PictureBox1.Location)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutoUpdateFollowsTheRoomAndTheMapRecord()
        Using game As New Game()
            OnUI(Sub()
                     Fetch()
                     Assert.True(F1.Timer1.Enabled)
                     Assert.Equal("自動更新", F1.Label1.Text)
                     ' FramePlace(2) = (48, 9), so the sample state's room is 2.
                     Assert.Equal(FramePlace(2), F1.PictureBox1.Location)
                 End Sub)
            game.Change("room 4")
            ' WaitFor pumps the UI thread so Timer1's ticks can read the new room and move the
            ' frame.
            OnUI(Sub() Assert.True(WaitFor(Function() F1.PictureBox1.Location = FramePlace(4))))
            ' Word 6 of the record goes from 7 to 11; the ticks must redraw with 冒 in room 11 and
            ' room 7 blank.
            game.Change("map 0 3 2 9 4 5 11 8 10 16")
            OnUI(Sub()
                     Assert.True(WaitFor(Function() RoomText(11) = "冒"))
                     Assert.Equal("", RoomText(7))
                     Assert.True(F1.Timer1.Enabled)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesAddressesGridListsAndRoomMap()
        Using game As New Game()
            OnUI(Sub()
                     Fetch()
                     ' The fetch fills all three side windows first, so the clearing can be seen
                     ' to act on each.
                     Assert.NotEmpty(maruguri2.My.MyProject.Forms.Form4.ListView1.Items)
                     Assert.NotEmpty(maruguri2.My.MyProject.Forms.Form6.ListView1.Items)
                     Assert.NotNull(maruguri2.My.MyProject.Forms.Form5.PictureBox1.Image)
                     ' Button2 zeroes both addresses, stops Timer1, blanks Label1 and all 16 room
                     ' cells, and empties Form4's and Form6's lists and Form5's image.
                     F1.Button2.PerformClick()
                     Assert.Equal(0, F1.mapaddress)
                     Assert.Equal(0, F1.genzaitiaddress)
                     Assert.False(F1.Timer1.Enabled)
                     Assert.Equal("", F1.Label1.Text)
                     Assert.All(Enumerable.Range(1, 16), Sub(r) Assert.Equal("", RoomText(r)))
                     Assert.Empty(maruguri2.My.MyProject.Forms.Form4.ListView1.Items)
                     Assert.Empty(maruguri2.My.MyProject.Forms.Form6.ListView1.Items)
                     Assert.Null(maruguri2.My.MyProject.Forms.Form5.PictureBox1.Image)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ExpForecastNormalAndInABossFight()
        Using game As New Game()
            OnUI(Sub()
                     Fetch()
                     Assert.Equal({"魔法使いミオ 1156", "剣士アキラ 765", "僧侶ケン 0"}, ListRows(maruguri2.My.MyProject.Forms.Form4.ListView1))
                 End Sub)
            ' Game's boss flag sets fields 355 and 357 of the game record; Form4's Button1
            ' recomputes, and the rows list アキラ and ミオ twice each and ケン no more.
            game.Change("boss 1", "world 2")
            OnUI(Sub()
                     maruguri2.My.MyProject.Forms.Form4.Button1.PerformClick()
                     Assert.Equal(0, F1.messagenumber)
                     Assert.Equal({"剣士アキラ（少 -526851", "剣士アキラ -531711", "魔法使いミオ（少 -6511336", "魔法使いミオ -6514576"}, ListRows(maruguri2.My.MyProject.Forms.Form4.ListView1))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub RoomMapDrawsOrdinaryAndTiltedRoomsAndRefusesAnUnknownMap()
        ' The floor colour is taken from the settings to compare pixels with.
        Dim floor = Settings.色部屋マップ表示床.ToArgb()
        Using game As New Game()
            OnUI(Sub()
                     Fetch()
                     Dim image = CType(maruguri2.My.MyProject.Forms.Form5.PictureBox1.Image, Bitmap)
                     ' (20, 20) lies inside the ordinary room's outline.
                     Assert.Equal(floor, image.GetPixel(20, 20).ToArgb())
                     'The EXP bonus (212) at tile row 5, column 5 is labelled in blue at x 40, y (33 - 5) × 6 + 10.
                     Assert.True(Enumerable.Range(40, 12).Any(Function(x) Enumerable.Range(178, 12).Any(Function(y) CInt(image.GetPixel(x, y).B) - image.GetPixel(x, y).R > 100)))
                 End Sub)
            ' -tile drops every tile line before the two added; room 3 is drawn from mapdata id
            ' 407, as the assertion below shows.
            game.Change("room 3", "-tile", "+tile 16 33 201", "+tile 5 5 212")
            OnUI(Sub()
                     ' Called directly instead of waiting for a tick; 1 means the room was drawn.
                     Assert.Equal(1, F1.部屋マップ表示メイン(1))
                     Assert.Equal(407, F1.mapid)
                     Dim image = CType(maruguri2.My.MyProject.Forms.Form5.PictureBox1.Image, Bitmap)
                     Assert.Equal(0, image.GetPixel(20, 20).A) 'outside the tilted outline
                     ' (112, 60) falls inside the tilted outline and takes the floor colour.
                     Assert.Equal(floor, image.GetPixel(112, 60).ToArgb())
                 End Sub)
            ' mapdata holds ids 101, 407 and 408 only, so id 999 makes drawing return 0 with
            ' message 46.
            game.Change("roommap 3 999")
            OnUI(Sub()
                     Assert.Equal(0, F1.部屋マップ表示メイン(1))
                     Assert.Equal(46, F1.messagenumber)
                     ' Showing the message resets messagenumber to 0 for the tests after.
                     F1.エラーメッセージ表示()
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub QuestItemsListedByNameAndAHiddenOneAsDash()
        Using game As New Game()
            OnUI(Sub()
                     ' Bit b of display word w is item w × 32 + b, so item 40 is bit 8 of word 1,
                     ' the word this setting holds.
                     Settings.アイテム識別個別表示B = Not (1 << 8) 'item 40 hidden
                     F1.設定読み込み()
                     Try
                         Fetch()
                         ' The hidden item shows as "-" between the two listed by name.
                         Assert.Equal({"アイテム12 - アイテム100  ", "    ", "    "}, ListRows(maruguri2.My.MyProject.Forms.Form6.ListView1))
                     Finally
                         ' -1 sets every bit, showing all 32 items of that word again.
                         Settings.アイテム識別個別表示B = -1
                         F1.設定読み込み()
                     End Try
                 End Sub)
            'Out of the goal room, with no map change pending, a forced refresh still reads the list again.
            game.Change("room 4")
            ' WaitFor lets the ticks run in room 4 until itemsikibetustatus reads 0.
            OnUI(Sub() Assert.True(WaitFor(Function() F1.itemsikibetustatus = 0)))
            ' The list becomes a single item, kind 8 and id 40.
            game.Change("-item", "+item 8 40")
            OnUI(Sub()
                     Assert.Equal(1, F1.アイテム識別メイン(1))
                     Assert.Equal("アイテム40    ", ListRows(maruguri2.My.MyProject.Forms.Form6.ListView1)(0))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutoUpdateIgnoresABadRecordAndStopsOnABadRoomOrAnEndedGame()
        Using game As New Game()
            OnUI(Sub() Fetch())
            ' Words 1 and 2 both name room 3, a record the check refuses; auto update must keep
            ' running and the map keep G in room 2.
            game.Change("map 0 3 3 9 4 5 7 8 10 16")
            OnUI(Sub()
                     ' WaitFor returning False after one second shows Timer1 stayed on that long.
                     Assert.False(WaitFor(Function() Not F1.Timer1.Enabled, 1))
                     Assert.Equal("G", RoomText(2))
                 End Sub)
            ' A valid record again but room 0: the ticks stop Timer1, zero the map address and
            ' clear the map.
            game.Change("map 0 3 2 9 4 5 7 8 10 16", "room 0")
            OnUI(Sub()
                     Assert.True(WaitFor(Function() Not F1.Timer1.Enabled))
                     Assert.Equal(0, F1.mapaddress)
                     Assert.Equal("", RoomText(2))
                 End Sub)
            game.Change("room 2")
            OnUI(Sub()
                     ' Back in room 2, a new fetch starts auto update again.
                     Fetch()
                     Assert.True(F1.Timer1.Enabled)
                 End Sub)
        End Using
        ' Once Using has ended the Game process, the ticks find no game: Timer1 stops and procid
        ' and the map address fall to 0.
        OnUI(Sub()
                 Assert.True(WaitFor(Function() Not F1.Timer1.Enabled))
                 Assert.Equal(0, F1.mapaddress)
                 Assert.Equal(0, F1.procid)
                 Assert.Equal("", RoomText(2))
             End Sub)
    End Sub

    <Fact>
    Public Sub CandidateScreenShowsThreePreviewsRechecksAndAdopts()
        Dim f3 As Form3 = Nothing
        ' The copy at &H800000 matches the laid-out record; the one at &H880000 differs and names
        ' room 7 as goal, giving three candidates.
        Using game As New Game("+copy 800000 0 3 2 9 4 5 7 8 10 16", "+copy 880000 1 2 7 0 0 5 9 8 10 0")
            OnUI(Sub()
                     Settings.使用バージョン = 1 'the stand-in's is 0: no address is estimated
                     ' The room map is off here and restored in Finally with the version.
                     Settings.部屋マップ表示 = False
                     F1.設定読み込み()
                     Fetch()
                     f3 = maruguri2.My.MyProject.Forms.Form3
                     ' Form3 opens on its own once candidates are found; WaitFor pumps until it
                     ' shows a count of 3.
                     Assert.True(WaitFor(Function() f3.Visible AndAlso f3.Label4.Text = "候補数：3"))
                     Assert.True(f3.DataGridView3.Visible)
                     Assert.Equal({"800000", "880000"}, {f3.Label2.Text, f3.Label3.Text})
                     ' The third preview shows the &H880000 record, with G in room 7.
                     Assert.Equal("G", RoomText(7, f3.DataGridView3))
                 End Sub)
            ' Only the matching copy stays; Button4 rechecks, the count falls to 2 and the third
            ' preview hides.
            game.Change("-copy", "+copy 800000 0 3 2 9 4 5 7 8 10 16")
            OnUI(Sub()
                     Try
                         f3.Button4.PerformClick()
                         Assert.Equal("候補数：2", f3.Label4.Text)
                         Assert.False(f3.DataGridView3.Visible)
                         ' Label1 holds the live candidate's address in hex; Button1 adopts it,
                         ' and Form3 closes.
                         Dim live = Convert.ToInt32(f3.Label1.Text, 16)
                         f3.Button1.PerformClick()
                         Assert.Equal(live, F1.mapaddress)
                         Assert.Equal("S", RoomText(3))
                         Assert.True(WaitFor(Function() Not f3.Visible))
                     Finally
                         Settings.使用バージョン = 0
                         Settings.部屋マップ表示 = True
                         F1.設定読み込み()
                     End Try
                 End Sub)
        End Using
    End Sub
End Class
