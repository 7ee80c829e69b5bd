''' <summary>
''' Reads another process's memory with read-only access to find a ten-value map record and a
''' current-cell value, paints them onto a 9×9 grid, and feeds an experience list, a room object
''' layout and an item list shown on other forms. A button click runs the one-time search: 推定アドレス取得
''' follows a pointer chain to candidate addresses, and メモリ全量読込 can scan memory page by page. Once
''' both addresses are known, Timer1 polls them in a fixed order: map, position frame, experience,
''' items, room map. All stages share module-level fields such as the process handle, the two
''' addresses, QD/maeQD, mapkousinzumi and messagenumber. A stage that fails sets messagenumber and
''' returns 0, and every later stage returns at once while it is non-zero. エラーメッセージ表示 then reports
''' the code and マップクリア resets the state so a new search can start.
''' </summary>
Public Class Form1

    'DLLインポート等
    Friend Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Boolean, ByVal dwProcessID As Integer) As Integer
    Friend Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Boolean
    ''' <summary>
    ''' Callers pass the first element of an Integer array ByRef with a byte count above 4,
    ''' expecting the call to fill the following elements too. Handles and addresses are all 32-bit
    ''' Integers.
    ''' </summary>
    Friend Declare Function ReadProcessMemory Lib "kernel32" (ByVal hProcess As Integer, ByVal lpBaseAddress As Integer, ByRef lpBuffer As Integer, ByVal nSize As Integer, ByRef lpNumberOfBytesWritten As Integer) As Boolean

    'OpenProcess関数の第1引数(dwDesiredAccess 取得する権限)に指定可能な値 プロセスメモリを読み込み可能な権限
    Friend Const PROCESS_VM_READ As Integer = &H10

    'プロセス取得関連
    Friend proc() As Process 'プロセスの配列 2022/4/8

    'プロセス・ハンドル取得
    Friend getp As Process
    ''' <summary>
    ''' Largest PeakWorkingSet64 seen so far while choosing among processes of the same name; reset
    ''' before each new choice.
    ''' </summary>
    Friend processmemorysize As Long
    ''' <summary>
    ''' Zero in procid or hProcess means "not yet obtained". intbuf is shared scratch for single
    ''' 4-byte reads, and AtoV overwrites it, so its value does not survive any later AtoV call.
    ''' </summary>
    Friend procid, hProcess, read, intbuf As Integer
    Friend ret As Boolean

    'メモリ読込
    Friend mapaddress, suiteimapaddress As Integer 'マップの開始アドレス
    ''' <summary>
    ''' Bytes per page in the full scan, i.e. 1024 Integers per read.
    ''' </summary>
    Friend Const itipage As Integer = 4096 'ハンドルから1回で読込むメモリの量(byte)
    ''' <summary>
    ''' Ten Integers form one map record. Arrays sized with checkkosuu as the upper bound get an
    ''' eleventh slot: index 10 of the candidate tables holds an address, and QD/maeQD use index 0
    ''' for the current cell and 1..10 for the record.
    ''' </summary>
    Friend Const checkkosuu As Integer = 10
    ''' <summary>
    ''' Candidates found after the table is full are dropped without notice.
    ''' </summary>
    Friend Const maxmapkouhosuu As Integer = 30 'マップ候補の最大数
    ''' <summary>
    ''' Same cap for position candidates; extra matches are ignored.
    ''' </summary>
    Friend Const maxgenzaitikouhosuu As Integer = 10 '現在地アドレス候補の最大数

    ''' <summary>
    ''' Also used as the retry count in 部屋マップ表示メイン.
    ''' </summary>
    Friend Const maxokimonosuu As Integer = 40 '置物の数 ボス部屋の中もあるからね

    ''' <summary>
    ''' General scratch buffer for map records, 5-slot party lists and name bytes (20 bytes fit in
    ''' its 10 Integers).
    ''' </summary>
    Friend mapbuf(checkkosuu - 1) As Integer
    ''' <summary>
    ''' Row n holds a candidate's ten values in columns 0..9 and its address in column 10.
    ''' </summary>
    Friend mapkouho(maxmapkouhosuu - 1, checkkosuu) As Integer 'マップ候補
    Friend mapkouhosuu As Integer 'マップ候補数
    ''' <summary>
    ''' QD(0) is the current cell 1..16; QD(1..10) is a copy of the ten-value map record.
    ''' </summary>
    Friend QD(checkkosuu) As Integer
    ''' <summary>
    ''' Last seen values, compared with QD to detect changes so the grid and frame are redrawn only
    ''' when something differs.
    ''' </summary>
    Friend maeQD(checkkosuu) As Integer
    ''' <summary>
    ''' Zero means unresolved; Basexy取得 fills them and マップクリア clears them, and each stage calls
    ''' Basexy取得 when either is zero.
    ''' </summary>
    Friend basex, basey As Integer '大本アドレス基点

    '描画(DataGrid関連)
    Friend nijigenmap()(,) As Integer = {New Integer(8, 8) {}, New Integer(8, 8) {}, New Integer(8, 8) {}, New Integer(8, 8) {}}
    ''' <summary>
    ''' 設定読み込み fills indices 0..29, so this size (maxmapkouhosuu = 30) must not shrink below 30.
    ''' </summary>
    Friend iro(maxmapkouhosuu - 1) As Color 'この個数はマップ色塗りで使う色の数より大きくないとダメ 2023/8/2
    ''' <summary>
    ''' 設定読み込み fills indices 0..18.
    ''' </summary>
    Friend moji(18) As String 'この個数はマップ色塗りで使う文字列の数より大きくないとダメ 2023/8/2
    ''' <summary>
    ''' 設定読み込み builds styles 0..14; マップ色塗り uses 0..14.
    ''' </summary>
    Friend cellstyle(14) As DataGridViewCellStyle 'この個数はマップ色塗りで使うスタイルの数より大きくないとだめ 2023/8/2

    'フォームの大きさ、表のサイズ等
    Friend dgvsize As Integer 'dgv1行または1列の長さ
    ''' <summary>
    ''' Pixel sizes: odd grid rows and columns are rooms, even ones are passages.
    ''' </summary>
    Friend heyanagasa, tuuronagasa As Integer '部屋の長さ、通路の長さ
    ''' <summary>
    ''' Gap in pixels between the grid, the buttons and the form edge.
    ''' </summary>
    Friend mapmargin As Integer 'マップ表マージン

    '設定読込
    Friend normalmessage As Boolean
    Friend errormessage As Boolean
    Friend genzaitihyouji As Boolean
    Friend siyouversion As Integer
    ''' <summary>
    ''' Capacity of every per-character array below.
    ''' </summary>
    Friend Const maxkeisannninnzuu As Integer = 82 'キャラ数
    Friend nikeitoukensaku As Boolean

    'フォーム5,6関連
    Friend expyosoku As Boolean
    ''' <summary>
    ''' Ensures Form1_Load restores the saved position only once.
    ''' </summary>
    Friend kidouitiset As Boolean = False
    Friend exptansyukuname As Boolean
    Friend windowsizejidoutyousei As Boolean

    '各種フォント
    Friend mapfont As Font
    Friend expfont As Font
    Friend heyamapfont As Font
    Friend itemsikibetufont As Font

    '現在地情報等
    Friend genzaitiaddress, suiteigenzaitiaddress As Integer
    ''' <summary>
    ''' Zero means no error; the other codes are those listed in エラーメッセージ表示.
    ''' </summary>
    Friend messagenumber As Integer 'エラーメッセージ番号
    Friend genzaitikouhosuu As Integer
    ''' <summary>
    ''' Columns 0..9 hold ten values that end with the cell value in column 9; column 10 is the
    ''' address of that column-9 value.
    ''' </summary>
    Friend genzaitikouho(maxgenzaitikouhosuu - 1, checkkosuu) As Integer

    '経験値予測
    Friend expyosokuset As Boolean
    ''' <summary>
    ''' Index = level 1..100, value = experience needed from that level to the next; filled by
    ''' 経験値計算100まで.
    ''' </summary>
    Friend saisyomaxexp(100) As Integer '0から100までの必要経験値計算用
    ''' <summary>
    ''' Number of filled slots in the character arrays after the last data pass.
    ''' </summary>
    Friend keisannninnzuu As Integer

    'ボス戦時データ変数
    Friend ptbsum As Integer
    ''' <summary>
    ''' Values read before the ボス戦時 calculation; world selects the multipliers in 経験値予測ボス戦時経験値計算.
    ''' </summary>
    Friend world, kaisou, usirokarasidou, expbonus, nibaimode As Integer

    'キャラデータ
    Friend charaid(maxkeisannninnzuu - 1) As Integer '配列自体は82要素だがキャラ数は常に82ではない
    Friend charalv(maxkeisannninnzuu - 1) As Integer
    Friend sainougenkai(maxkeisannninnzuu - 1) As Integer
    Friend maxtoutatulv(maxkeisannninnzuu - 1) As Integer
    Friend tourokujyoutai(maxkeisannninnzuu - 1) As Integer '2022/1/1追加
    ''' <summary>
    ''' Long because sums of experience can exceed the Integer range.
    ''' </summary>
    Friend genzaiexp(maxkeisannninnzuu - 1) As Long '2021/11/28 Int64で最大9223372036854775807 Int32だと2147483647
    Friend kakutokuexp(maxkeisannninnzuu - 1) As Long '2021/11/28
    ''' <summary>
    ''' Sorted in place by 経験値予測経験値差表示, so after display its order no longer matches the other
    ''' character arrays.
    ''' </summary>
    Friend expamari(maxkeisannninnzuu - 1) As Long '2021/11/28
    Friend expbairitu(maxkeisannninnzuu - 1) As Integer '経験値取得倍率 2022/1/9～
    ''' <summary>
    ''' Sorted together with expamari so each sorted entry still points to its original slot.
    ''' </summary>
    Friend expindex(maxkeisannninnzuu - 1) As Integer 'キャラの識別番号
    Friend charaname(maxkeisannninnzuu - 1) As String
    ''' <summary>
    ''' 100 means no bonus; rows duplicated for a small party carry 120, 150 or 200.
    ''' </summary>
    Friend expsyouninnzuubonus(maxkeisannninnzuu - 1) As Integer '少数人数ボーナス 2023/6/17

    'フォーム4経験値予測関連
    Friend expjidoutyousei As Boolean '列幅自動調整
    Friend nextexpset As Boolean
    ''' <summary>
    ''' Last slot index read from the character table.
    ''' </summary>
    Friend maxC As Integer
    ''' <summary>
    ''' sendoulv is the highest level seen in the last ボス戦時 pass; the other two are how many rows to
    ''' keep visible above and below the boundary row.
    ''' </summary>
    Friend sendoulv, expkijyunnue, expkijyunnsita As Integer
    Friend expwidth, expheight, expmargin As Integer '表の大きさ・マージン
    Friend expsyosiki As String
    Friend ptasum As Integer 'ptAの数
    ''' <summary>
    ''' Non-zero disables the small-party bonus rows.
    ''' </summary>
    Friend irekaeflag As Integer '入れ替えフラグ 2023/12/26
    Friend explvseigen As Integer
    ''' <summary>
    ''' Four 32-bit words of packed flags as stored in settings; unpacked into expkobetuhyoujiflag.
    ''' </summary>
    Friend expkobetuhyoujihozon(3) As Integer 'データベース保存用
    ''' <summary>
    ''' Indexed by character ID: 0..94 and 100..109 are filled, the latter for remapped IDs 100+n.
    ''' </summary>
    Friend expkobetuhyoujiflag(109) As Boolean 'フラグ配列

    'フォーム5部屋マップ表示関連
    Friend expnormalhyouji As Integer
    Friend heyamaphyouji As Boolean
    Friend heyamapgenzaitiwakubyougayuusen As Boolean
    Friend heyamapgridsize As Integer
    Friend heyamapmargin As Integer '描画領域のマージン
    Friend heyamapmojiitihoseix, heyamapmojiitihoseiy As Integer '文字位置補正用
    ''' <summary>
    ''' Read from basey+656; room map and item stages only act when it equals 147.
    ''' </summary>
    Friend scene As Integer 'ゲーム情報、全体的なイベント発生中かを返す
    ''' <summary>
    ''' 34×34 tile values copied from the target; row-major, so one 136-byte read fills a whole row.
    ''' </summary>
    Friend okimonomap(33, 33) As Integer
    ''' <summary>
    ''' Each row: tile value, column, and row counted from the bottom (33 minus the read row).
    ''' </summary>
    Friend okimono(maxokimonosuu - 1, 2) As Integer
    Friend mapid As Integer
    ''' <summary>
    ''' X and Y offset pairs for three directions in each of two settings groups.
    ''' </summary>
    Friend heyamapkatamukityousei(11) As Integer '傾き調整用差分座標
    ''' <summary>
    ''' True once the map or the frame changed during the current click or tick; both handlers reset
    ''' it at the end, and the room map and item stages skip work while it is false.
    ''' </summary>
    Friend mapkousinzumi As Boolean
    ''' <summary>
    ''' Index into Data.mapdata of the current room, found by mapid.
    ''' </summary>
    Friend mapdataindex As Integer
    Friend itemsikibetu As Boolean
    Friend itemsikibetumargin As Integer
    Friend itemsikibetucolwidth As Integer
    Friend itemsikibetukobetuhyoujihozon(4) As Integer '追加 2022/7/7
    ''' <summary>
    ''' 0 = waiting to enter the cell held in QD(3), 1 = list shown and waiting for the empty slot
    ''' to fill, 2 = done until leaving the cell.
    ''' </summary>
    Friend itemsikibetustatus As Integer
    ''' <summary>
    ''' Indexed by item ID through Data.itemsikibetuflagindex; True makes the item show as "-".
    ''' </summary>
    Friend itemsikibetukobetuhyoujiflag(343) As Boolean '追加 2022/7/7
    Friend itemsikibetuwidth, itemsikibetuheight As Integer
    Friend itemsikibetuzokuseihihyouji As Boolean
    ''' <summary>
    ''' Up to 15 item record addresses gathered by クエストアイテムアドレス取得, including the first empty slot.
    ''' </summary>
    Friend questitemaddress(14) As Integer
    ''' <summary>
    ''' Count of filled entries in questitemaddress.
    ''' </summary>
    Friend nextquestitemindex As Integer
    ''' <summary>
    ''' Address of the first empty item slot, or 0; watched by アイテム識別メイン.
    ''' </summary>
    Friend akiaddress As Integer

    'フォームを閉じる時の処理を行う 2023/6/17
    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ハンドル閉じる()
        ' Positions and sizes are stored only for windows in the Normal state, so maximized or
        ' minimized bounds are never written back.
        With My.Settings
            If Me.WindowState = FormWindowState.Normal Then
                .起動位置 = Me.Location
                .前回ウィンドウサイズ = Me.Size
            End If
            ' The default form instances are checked for Nothing before use, so forms never opened
            ' are skipped.
            If Form4 IsNot Nothing AndAlso Form4.WindowState = FormWindowState.Normal Then
                .経験値予測起動位置 = Form4.Location
                .経験値予測前回ウィンドウサイズ = Form4.Size
            End If
            If Form5 IsNot Nothing AndAlso Form5.WindowState = FormWindowState.Normal Then
                .部屋マップ表示起動位置 = Form5.Location
                .部屋マップ表示前回ウィンドウサイズ = Form5.Size
            End If
            If Form6 IsNot Nothing AndAlso Form6.WindowState = FormWindowState.Normal Then
                .アイテム識別起動位置 = Form6.Location
                .アイテム識別前回ウィンドウサイズ = Form6.Size
            End If
        End With
    End Sub

    '自動更新オンオフメイン関数(関連関数)
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A click while the timer runs only switches auto-update off.
        If Timer1.Enabled = True Then
            自動更新オンオフ(0)
        Else
            自動更新を自動判断()
            ' 自動更新を自動判断 already succeeded when both addresses were known, so the other displays
            ' are refreshed without a new search.
            If Timer1.Enabled = True Then
                経験値予測メイン()
                アイテム識別メイン()
                部屋マップ表示メイン()
            Else
                ' メモリ読込 returns 2 when the user must pick a candidate in Form3, so nothing is
                ' drawn here in that case.
                If (メモリ読込() = 1) Then
                    マップデータ作成(0)
                    マップ色塗り(0)
                    自動更新を自動判断()
                    経験値予測メイン()
                    アイテム識別メイン()
                    部屋マップ表示メイン()
                End If
            End If
        End If

        ' Checked after all stages because each stage returns early once messagenumber is set,
        ' leaving the first error code in place.
        If messagenumber <> 0 Then
            エラーメッセージ表示()
        End If
        ラベル更新()
        ' Cleared so the next tick treats only its own reads as changes.
        mapkousinzumi = False
    End Sub
    'マップ自動更新のタイミングイベント
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' マップ自動更新 returns 1 on success, 2 when the record fails the check (treated as no map yet),
        ' and 0 on error. OrElse stops at the first stage that returns 0, so later stages skip
        ' that tick.
        If マップ自動更新() = 1 Then
            If 現在地枠移動() = 0 OrElse 経験値予測メイン() = 0 OrElse アイテム識別メイン() = 0 OrElse 部屋マップ表示メイン() = 0 Then
                自動更新オンオフ(0)
            End If
        Else
            ' On return 2 messagenumber stays 0, so the timer keeps running; only a real error
            ' stops it.
            If messagenumber <> 0 Then
                自動更新オンオフ(0)
            End If
        End If
        ' Shows the message and, through マップクリア, resets all state.
        If messagenumber <> 0 Then
            エラーメッセージ表示()
        End If
        ラベル更新()
        ' Cleared so each tick starts with no change recorded.
        mapkousinzumi = False
    End Sub
    '自動更新オンオフの自動化
    Public Sub 自動更新を自動判断()
        ' Running: stop as soon as any requirement is missing.
        If Timer1.Enabled = True Then
            ' Any one of these missing stops polling.
            If genzaitihyouji = False OrElse mapaddress = 0 OrElse genzaitiaddress = 0 OrElse messagenumber <> 0 Then
                自動更新オンオフ(0)
            End If
        Else
            ' Stopped: start only when both addresses exist and one map read and one frame move
            ' both succeed, which also brings the display up to date.
            If genzaitihyouji = True AndAlso mapaddress > 0 AndAlso genzaitiaddress > 0 AndAlso マップ自動更新() = 1 AndAlso 現在地枠移動() = 1 AndAlso messagenumber = 0 Then
                自動更新オンオフ(1)
            End If
        End If
    End Sub
    '自動更新オンオフ
    Public Sub 自動更新オンオフ(onoff As Integer)
        ' 1 turns polling and the position frame on; any other value turns both off.
        If onoff = 1 Then
            ' The notice appears only on an off-to-on change.
            If normalmessage = True AndAlso Timer1.Enabled = False Then MsgBox("現在地表示・マップ自動更新を開始します。")
            PictureBox1.Visible = True
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
            PictureBox1.Visible = False
        End If
    End Sub
    'ラベル更新
    Public Sub ラベル更新()
        ' Texts are compared before assigning so an unchanged label is not set again.
        If Timer1.Enabled = True Then
            If Label1.Text <> "自動更新" Then Label1.Text = "自動更新"
        Else
            If mapaddress <> 0 Then
                ' When not polling, the label shows the found map address in hex.
                If Label1.Text <> Hex(mapaddress) Then Label1.Text = Hex(mapaddress)
            Else
                If Label1.Text <> "" Then Label1.Text = ""
            End If
        End If
    End Sub

    'マップクリア
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        マップクリア()
    End Sub

    '設定表示
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Form2 is a default instance, so repeated clicks reuse the same window.
        Form2.Show()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the selection highlight the grid gets on first display.
        DataGridView1.CurrentCell = Nothing '初期状態では選択されている状態になるのを防ぐ
        With My.Settings
            ' Position is restored only once; the size only when automatic sizing is off, since
            ' 設定読み込み sets it otherwise.
            If kidouitiset = False Then
                Me.Location = .起動位置
                kidouitiset = True
                If .ウィンドウサイズ自動調整 = False Then
                    Me.Size = .前回ウィンドウサイズ
                End If
            End If
        End With
    End Sub
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' With the grid as parent, the frame draws over the grid and its Location is measured from
        ' the grid's corner.
        PictureBox1.Parent = DataGridView1 'DataGridView1を透過背景にする
        ' Rows and columns must exist before 設定読み込み sets their sizes.
        DataGridView1.ColumnCount = 9
        DataGridView1.RowCount = 9
        ' DoubleBuffered is not public on DataGridView, so reflection sets it to reduce flicker on
        ' repaints.
        DataGridView1.GetType().InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetProperty, Nothing, DataGridView1, New Object() {True})

        ' Order matters: settings create cellstyle and moji before the grid is painted, and the
        ' experience table must exist before Form4 computes anything.
        Call 設定読み込み()
        Call マップ色塗り(0)
        Call 経験値計算100まで()

        If expyosoku = True Then
            Form4.Show()
        End If
        If heyamaphyouji = True Then
            Form5.Show()
        End If
        If itemsikibetu = True Then
            Form6.Show()
        End If

    End Sub
    'セルのクリックを無効化
    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Keeps the grid from showing a selected cell after clicks.
        DataGridView1.CurrentCell = Nothing
    End Sub
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        DataGridView1.CurrentCell = Nothing
    End Sub

    'プロセスIDとハンドルを取得する
    Public Function IDとハンドル取得() As Integer
        '最初か、ゲームを再起動した(ID取得失敗)時
        If procid = 0 Then
            ' A leftover handle from an earlier process is closed before choosing a new one.
            If hProcess <> 0 Then ハンドル閉じる()
            processmemorysize = 0
            ' Processes with this name may be several; the one with the largest PeakWorkingSet64
            ' is taken.
            proc = Process.GetProcessesByName("RanceQuest") 'メモリ最大のランス・クエストのプロセスＩＤを取得　複数になる事がある 2022/4/8
            For Each getp In proc
                If getp.PeakWorkingSet64 > processmemorysize Then
                    processmemorysize = getp.PeakWorkingSet64
                    procid = getp.Id
                End If
            Next
            ' No process matched, so code 1 is set.
            If procid = 0 Then
                messagenumber = 1
                Return 0
            End If
        End If
        ' The handle is opened only once and kept until ハンドル閉じる. Returns 1 when both ID and handle
        ' are valid, 0 with messagenumber 1 or 2 otherwise.
        If hProcess = 0 Then
            hProcess = OpenProcess(PROCESS_VM_READ, False, procid)
            If hProcess = 0 Then
                messagenumber = 2
                Return 0
            End If
        End If
        Return 1
    End Function
    'ハンドルを閉じる
    Public Sub ハンドル閉じる()
        ' Zeroing the field makes IDとハンドル取得 open a fresh handle next time.
        If hProcess <> 0 Then
            CloseHandle(hProcess)
            hProcess = 0
        End If
    End Sub
    'メモリ読込メイン
    Public Function メモリ読込() As Integer
        Try
            ' Earlier error: do nothing until マップクリア resets the code.
            If messagenumber <> 0 Then Return 0
            ' A candidate chooser left open from a previous search is closed.
            If Form3 IsNot Nothing Then Form3.Close()
            If IDとハンドル取得() = 0 Then Return 0
            ' Known address: re-read the record and re-check it instead of searching.
            If mapaddress <> 0 Then '有効なマップアドレスがわかっている場合
                ret = ReadProcessMemory(hProcess, mapaddress, mapbuf(0), checkkosuu * 4, read)
                If ret = True Then
                    If マップデータ判定(mapbuf, 0, 0) = 0 Then
                        messagenumber = 3
                        Return 0
                    End If
                Else
                    messagenumber = 4
                    Return 0
                End If
                ' mapbuf(0..9) goes into QD(1..10), leaving QD(0) for the current cell.
                For i = 0 To 9
                    QD(i + 1) = mapbuf(i)
                Next
            Else '無いならメモリ検索
                ' Counters and estimates are reset first, so the estimated candidate from
                ' 推定アドレス取得, if any, lands in row 0 of mapkouho and genzaitikouho.
                mapkouhosuu = 0 'メモリ検索開始
                genzaitikouhosuu = 0
                suiteimapaddress = 0
                suiteigenzaitiaddress = 0
                Call 推定アドレス取得()
                ' Without the full scan only the estimated candidate exists, so mapkouhosuu can
                ' then be only 0 or 1.
                If nikeitoukensaku = True Then
                    If メモリ全量読込() = 0 Then Return 0
                End If
                ' mapaddress is set during the scan only when a scanned record sits exactly at the
                ' estimated address, which is row 0, so row 0 is copied.
                If mapaddress <> 0 Then
                    For i = 0 To 9
                        QD(i + 1) = mapkouho(0, i)
                    Next
                    If normalmessage = True Then MsgBox("両系統の検索に一致するマップ候補が見つかりました。マップアドレスを設定します。")
                Else
                    ' No candidate from either method: code 5.
                    If mapkouhosuu = 0 Then
                        messagenumber = 5
                        Return 0
                    ElseIf mapkouhosuu = 1 Then
                        For i = 0 To 9
                            QD(i + 1) = mapkouho(0, i)
                        Next
                        mapaddress = mapkouho(0, 10)
                        If normalmessage = True Then MsgBox("マップ候補が1個だけ見つかりました。マップアドレスを設定します。")
                    Else
                        ' Several candidates: Form3 lets the user choose, the position is still
                        ' resolved, and 2 tells the click handler not to draw yet.
                        If normalmessage = True Then MsgBox("マップ候補が" & mapkouhosuu & "個見つかりました。正しい候補を選択して下さい。")
                        Form3.Show()
                        Call 現在地設定()
                        Return 2
                    End If
                End If
                ' Resolves the current-cell address from genzaitikouho unless already known.
                Call 現在地設定()
            End If

            ' Returns 1 when a map address was set or accepted, 0 on error, 2 when a choice is
            ' pending.
            Return 1
        Catch
            messagenumber = 6
            Return 0
        End Try
    End Function
    'メモリ全量読込
    Public Function メモリ全量読込() As Integer
        ' 1033 Integers: one 4096-byte page plus 9 Integers read past its end.
        Dim pagebuf(1032) As Integer
        Try
            Dim address As Integer
            Dim matagikosuu As Integer
            ' Walks addresses 0 to &HFFFFFFF in 4096-byte steps and stops early once both
            ' addresses are found.
            For address = 0 To &HFFFFFFF Step itipage
                ' If the next page is readable, 9 more Integers are read so a ten-value record
                ' that starts near the page end is still seen whole.
                If ReadProcessMemory(hProcess, address + itipage, intbuf, 4, read) = True Then '次のページが読めるなら境界をまたぐ分も読む
                    matagikosuu = 9
                Else
                    matagikosuu = 0
                End If
                ' Unreadable pages are skipped.
                If ReadProcessMemory(hProcess, address, pagebuf(0), itipage + matagikosuu * 4, read) = True Then
                    ' Start indices 0..1014 end their ten-value window at 1023, inside the page;
                    ' with the 9 extra Integers the last window ends at 1032.
                    For i = 0 To 1014 + matagikosuu
                        ' Inline range test matching the checks in マップデータ判定, so the call below can
                        ' skip them with 一部省略 = 1.
                        If mapaddress = 0 AndAlso pagebuf(i) <= 4 AndAlso pagebuf(i) >= 0 AndAlso pagebuf(i + 1) >= 1 AndAlso pagebuf(i + 1) <= 16 AndAlso pagebuf(i + 2) >= 1 AndAlso pagebuf(i + 2) <= 16 AndAlso pagebuf(i + 3) <= 16 AndAlso pagebuf(i + 3) >= 0 AndAlso pagebuf(i + 4) <= 16 AndAlso pagebuf(i + 4) >= 0 AndAlso pagebuf(i + 5) >= 1 AndAlso pagebuf(i + 5) <= 16 AndAlso pagebuf(i + 6) >= 1 AndAlso pagebuf(i + 6) <= 16 AndAlso pagebuf(i + 7) >= 1 AndAlso pagebuf(i + 7) <= 16 AndAlso pagebuf(i + 8) >= 1 AndAlso pagebuf(i + 8) <= 16 AndAlso pagebuf(i + 9) <= 16 AndAlso pagebuf(i + 9) >= 0 Then
                            If マップデータ判定(pagebuf, i, 1) = 1 Then
                                ' Candidate address is the page start plus 4 bytes per index, e.g.
                                ' page &H10000 and i = 5 give &H10014. A match with the estimated
                                ' address is accepted directly because row 0 already holds it.
                                If address + i * 4 = suiteimapaddress Then
                                    mapaddress = suiteimapaddress
                                ElseIf mapkouhosuu < maxmapkouhosuu Then
                                    mapkouho(mapkouhosuu, 10) = address + i * 4
                                    For ii = 0 To 9
                                        mapkouho(mapkouhosuu, ii) = pagebuf(i + ii)
                                    Next
                                    mapkouhosuu += 1
                                End If
                            End If
                        End If
                        ' Position signature: fixed values at offsets 0, 1, 2, 4, 5, 6 and 7 (3
                        ' and 8 are not tested) and a cell value 1..16 at offset 9.
                        If genzaitiaddress = 0 AndAlso pagebuf(i) = 2060 AndAlso pagebuf(i + 1) = 2061 AndAlso pagebuf(i + 2) = 2062 AndAlso pagebuf(i + 4) = 2063 AndAlso pagebuf(i + 5) = 2064 AndAlso pagebuf(i + 6) = 2065 AndAlso pagebuf(i + 7) = 2066 AndAlso pagebuf(i + 9) <= 16 AndAlso pagebuf(i + 9) >= 0 Then
                            ' The candidate address is that of offset 9, the cell value itself.
                            If address + (i + 9) * 4 = suiteigenzaitiaddress Then
                                genzaitiaddress = suiteigenzaitiaddress
                            ElseIf genzaitikouhosuu < maxgenzaitikouhosuu Then
                                genzaitikouho(genzaitikouhosuu, 10) = address + (i + 9) * 4
                                For ii = 0 To 9
                                    genzaitikouho(genzaitikouhosuu, ii) = pagebuf(i + ii)
                                Next
                                genzaitikouhosuu += 1
                            End If
                        End If
                    Next
                End If
                ' Both found: no need to read further pages.
                If mapaddress <> 0 AndAlso genzaitiaddress <> 0 Then Exit For
            Next
            Return 1
        Catch
            messagenumber = 7
            Return 0
        End Try
    End Function

    'マップデータ判定
    Public Function マップデータ判定(hanteibuf() As Int32, hanteioffset As Integer, Optional 一部省略 As Integer = 0) As Integer
        ' Row chosen by the record's first value (0..4); each row lists the five cell numbers
        ' allowed for that value.
        Static hanteihairetu(,) As Integer = {{2, 3, 9, 15, 16}, {2, 7, 12, 13, 16}, {5, 6, 8, 14, 16}, {1, 2, 4, 11, 14}, {1, 4, 5, 8, 10}}
        ' Range checks: value 0 in 0..4; values 1, 2 and 5..8 in 1..16; values 3, 4 and 9 in 0..16
        ' (0 allowed). Callers passing 一部省略 ≠ 0 must have checked these, since value 0 indexes the
        ' table.
        If 一部省略 = 0 Then
            If hanteibuf(hanteioffset) < 0 Then Return 0
            If hanteibuf(hanteioffset) > 4 Then Return 0
            If hanteibuf(hanteioffset + 1) < 1 Then Return 0
            If hanteibuf(hanteioffset + 1) > 16 Then Return 0
            If hanteibuf(hanteioffset + 2) < 1 Then Return 0
            If hanteibuf(hanteioffset + 2) > 16 Then Return 0
            If hanteibuf(hanteioffset + 3) < 0 Then Return 0
            If hanteibuf(hanteioffset + 3) > 16 Then Return 0
            If hanteibuf(hanteioffset + 4) < 0 Then Return 0
            If hanteibuf(hanteioffset + 4) > 16 Then Return 0
            If hanteibuf(hanteioffset + 5) < 1 Then Return 0
            If hanteibuf(hanteioffset + 5) > 16 Then Return 0
            If hanteibuf(hanteioffset + 6) < 1 Then Return 0
            If hanteibuf(hanteioffset + 6) > 16 Then Return 0
            If hanteibuf(hanteioffset + 7) < 1 Then Return 0
            If hanteibuf(hanteioffset + 7) > 16 Then Return 0
            If hanteibuf(hanteioffset + 8) < 1 Then Return 0
            If hanteibuf(hanteioffset + 8) > 16 Then Return 0
            If hanteibuf(hanteioffset + 9) < 0 Then Return 0
            If hanteibuf(hanteioffset + 9) > 16 Then Return 0
        End If
        ' Values 1 and 2 must appear in the chosen row, and values 3 and 9 too when non-zero.
        ' Example: first value 0 selects {2,3,9,15,16}, so a value 1 of 9 passes and 4 fails.
        Dim searchindex As Integer
        For searchindex = 0 To 4
            If hanteibuf(hanteioffset + 1) = hanteihairetu(hanteibuf(hanteioffset), searchindex) Then Exit For
        Next searchindex
        If searchindex > 4 Then Return 0
        For searchindex = 0 To 4
            If hanteibuf(hanteioffset + 2) = hanteihairetu(hanteibuf(hanteioffset), searchindex) Then Exit For
        Next searchindex
        If searchindex > 4 Then Return 0
        If hanteibuf(hanteioffset + 3) <> 0 Then
            For searchindex = 0 To 4
                If hanteibuf(hanteioffset + 3) = hanteihairetu(hanteibuf(hanteioffset), searchindex) Then Exit For
            Next searchindex
            If searchindex > 4 Then Return 0
        End If
        If hanteibuf(hanteioffset + 9) <> 0 Then
            For searchindex = 0 To 4
                If hanteibuf(hanteioffset + 9) = hanteihairetu(hanteibuf(hanteioffset), searchindex) Then Exit For
            Next searchindex
            If searchindex > 4 Then Return 0
        End If
        ' Every non-zero value in slots 1..9 must be distinct; two equal cells reject the record.
        ' Returns 1 only when all tests pass.
        For searchindex = 1 To 8
            If hanteibuf(hanteioffset + searchindex) <> 0 Then
                For jj = searchindex + 1 To 9
                    If hanteibuf(hanteioffset + searchindex) = hanteibuf(hanteioffset + jj) Then
                        Return 0
                    End If
                Next jj
            End If
        Next searchindex
        Return 1
    End Function

    'マップデータ作成
    Public Sub マップデータ作成(対象DGV As Integer)
        ' Five fixed 81-entry layouts, row-major 9×9, one per first record value 0..4.
        Static konoQDno()() As Integer = {New Integer() {0, 2, 0, 2, 0, 2, 0, 2, 0, 2, 4, 3, 5, 2, 5, 3, 4, 2, 0, 3, 0, 3, 0, 2, 0, 3, 0, 2, 4, 3, 4, 2, 4, 3, 4, 2, 0, 2, 0, 3, 0, 3, 0, 3, 0, 2, 5, 2, 4, 3, 4, 2, 4, 2, 0, 3, 0, 3, 0, 3, 0, 3, 0, 2, 4, 3, 4, 2, 5, 2, 5, 2, 0, 2, 0, 2, 0, 2, 0, 2, 0},
                                          New Integer() {0, 2, 0, 2, 0, 2, 0, 2, 0, 2, 4, 3, 5, 2, 4, 3, 4, 2, 0, 3, 0, 2, 0, 3, 0, 3, 0, 2, 4, 2, 4, 3, 5, 2, 4, 2, 0, 3, 0, 3, 0, 3, 0, 3, 0, 2, 4, 3, 4, 2, 4, 2, 5, 2, 0, 3, 0, 3, 0, 2, 0, 2, 0, 2, 5, 2, 4, 3, 4, 3, 5, 2, 0, 2, 0, 2, 0, 2, 0, 2, 0},
                                          New Integer() {0, 2, 0, 2, 0, 2, 0, 2, 0, 2, 4, 3, 4, 3, 4, 3, 4, 2, 0, 3, 0, 2, 0, 3, 0, 3, 0, 2, 5, 2, 5, 3, 4, 2, 5, 2, 0, 2, 0, 3, 0, 3, 0, 2, 0, 2, 4, 3, 4, 2, 4, 3, 4, 2, 0, 3, 0, 2, 0, 3, 0, 2, 0, 2, 4, 3, 5, 2, 4, 3, 5, 2, 0, 2, 0, 2, 0, 2, 0, 2, 0},
                                          New Integer() {0, 2, 0, 2, 0, 2, 0, 2, 0, 2, 5, 2, 5, 3, 4, 2, 5, 2, 0, 3, 0, 2, 0, 3, 0, 3, 0, 2, 4, 3, 4, 2, 4, 3, 4, 2, 0, 3, 0, 3, 0, 3, 0, 2, 0, 2, 4, 2, 4, 3, 5, 3, 4, 2, 0, 3, 0, 2, 0, 2, 0, 3, 0, 2, 4, 3, 5, 3, 4, 3, 4, 2, 0, 2, 0, 2, 0, 2, 0, 2, 0},
                                          New Integer() {0, 2, 0, 2, 0, 2, 0, 2, 0, 2, 5, 3, 4, 2, 4, 3, 5, 2, 0, 2, 0, 3, 0, 3, 0, 2, 0, 2, 5, 2, 4, 3, 4, 2, 5, 2, 0, 3, 0, 3, 0, 3, 0, 3, 0, 2, 4, 2, 5, 2, 4, 3, 4, 2, 0, 3, 0, 3, 0, 2, 0, 3, 0, 2, 4, 3, 4, 3, 4, 2, 4, 2, 0, 2, 0, 2, 0, 2, 0, 2, 0}}
        Dim i, j As Integer
        ' A QD(1) outside 0..4 leaves the previous layout in place.
        Select Case QD(1)
            Case 0 To 4
                For i = 0 To 8
                    For j = 0 To 8
                        nijigenmap(対象DGV)(i, j) = konoQDno(QD(1))(i * 9 + j)
                    Next
                Next
        End Select
        ' Cells 1..16 from QD(2..10) become odd grid coordinates marked 10+i. Example: QD(3) = 6
        ' gives row ((5)\4)*2+1 = 3, column (5 Mod 4)*2+1 = 3, value 13.
        For i = 2 To 10
            Select Case QD(i)
                Case 1 To 16
                    nijigenmap(対象DGV)(((QD(i) - 1) \ 4) * 2 + 1, ((QD(i) - 1) Mod 4) * 2 + 1) = 10 + i
            End Select
        Next
        ' Marks the map as redrawn so this tick's later stages refresh too.
        mapkousinzumi = True
    End Sub

    'マップ色塗り
    Public Sub マップ色塗り(対象DGV As Integer)
        ' Index 0 is the main grid and 1..3 are grids on Form3; the same index selects the
        ' nijigenmap layer. Other values return without painting.
        Dim DGV As DataGridView 'フォーム3は対応しているがフォーム4-6は未対応なので使う時に編集が必要 2023/8/2
        Dim i, j As Integer
        Select Case 対象DGV
            Case 0
                DGV = DataGridView1
            Case 1
                DGV = Form3.DataGridView1
            Case 2
                DGV = Form3.DataGridView2
            Case 3
                DGV = Form3.DataGridView3
            Case Else
                Exit Sub
        End Select
        DGV.CurrentCell = Nothing
        ' nijigenmap is indexed (row, column) while DGV.Item takes (column, row), hence (j, i)
        ' against Item(i, j).
        For i = 0 To 8
            For j = 0 To 8
                ' Cells with both indices even get style 0; the others are painted by their layout
                ' value.
                If (j Mod 2 + i Mod 2 <> 0) Then
                    Select Case nijigenmap(対象DGV)(j, i)
                        ' Values 2, 3, 4/5 pick styles 1, 13 and 12; values 12..20 pick
                        ' cellstyle(n-10) and moji(n-10), e.g. 13 → cellstyle(3) and moji(3);
                        ' anything else gets style 14.
                        Case 2
                            DGV.Item(i, j).Style = cellstyle(1)
                            DGV.Item(i, j).Value = ""
                        Case 3
                            DGV.Item(i, j).Style = cellstyle(13)
                            DGV.Item(i, j).Value = ""
                        Case 4, 5
                            DGV.Item(i, j).Style = cellstyle(12)
                            DGV.Item(i, j).Value = ""
                        Case 12
                            DGV.Item(i, j).Style = cellstyle(2)
                            DGV.Item(i, j).Value = moji(2)
                        Case 13
                            DGV.Item(i, j).Style = cellstyle(3)
                            DGV.Item(i, j).Value = moji(3)
                        Case 14
                            DGV.Item(i, j).Style = cellstyle(4)
                            DGV.Item(i, j).Value = moji(4)
                        Case 15
                            DGV.Item(i, j).Style = cellstyle(5)
                            DGV.Item(i, j).Value = moji(5)
                        Case 16
                            DGV.Item(i, j).Style = cellstyle(6)
                            DGV.Item(i, j).Value = moji(6)
                        Case 17
                            DGV.Item(i, j).Style = cellstyle(7)
                            DGV.Item(i, j).Value = moji(7)
                        Case 18
                            DGV.Item(i, j).Style = cellstyle(8)
                            DGV.Item(i, j).Value = moji(8)
                        Case 19
                            DGV.Item(i, j).Style = cellstyle(9)
                            DGV.Item(i, j).Value = moji(9)
                        Case 20
                            DGV.Item(i, j).Style = cellstyle(10)
                            DGV.Item(i, j).Value = moji(10)
                        Case Else
                            DGV.Item(i, j).Style = cellstyle(14)
                            DGV.Item(i, j).Value = ""
                    End Select
                Else
                    DGV.Item(i, j).Style = cellstyle(0)
                    DGV.Item(i, j).Value = ""
                End If
            Next
        Next
    End Sub

    'マップクリア
    Public Sub マップクリア()
        Try
            ' Only the main grid's layer is cleared; Form3's layers keep their data.
            Array.Clear(nijigenmap(0), 0, nijigenmap(0).Length)
            With DataGridView1
                .CurrentCell = Nothing
                For i = 0 To 8
                    For j = 0 To 8
                        If (j Mod 2 + i Mod 2 <> 0) Then
                            .Item(i, j).Style = cellstyle(14)
                            .Item(i, j).Value = ""
                        Else
                            .Item(i, j).Style = cellstyle(0)
                            .Item(i, j).Value = ""
                        End If
                    Next
                Next
            End With
            ' Reset first so stages stop returning early and a new search can run.
            messagenumber = 0
            自動更新オンオフ(0)
            mapaddress = 0
            genzaitiaddress = 0
            ハンドル閉じる()
            procid = 0
            Label1.Text = ""

            ' Cached results of the other stages, so they recompute from scratch.
            expyosokuset = False
            nextexpset = False
            mapkousinzumi = False
            mapid = 0
            basex = 0
            basey = 0
            itemsikibetustatus = 0
            nextquestitemindex = 0
            ' Room objects cleared so Form5 does not redraw old data.
            Array.Clear(okimono, 0, okimono.Length)

            If Form4 IsNot Nothing Then Form4.ListView1.Items.Clear()
            If Form5 IsNot Nothing AndAlso Form5.PictureBox1.Image IsNot Nothing Then
                Form5.PictureBox1.Image.Dispose()
                Form5.PictureBox1.Image = Nothing
            End If
            If Form6 IsNot Nothing Then Form6.ListView1.Items.Clear()
        Catch ex As Exception
            If errormessage = True Then
                MsgBox("マップクリア：その他のエラーが発生しました。")
            End If
        End Try
    End Sub

    '設定読み込み
    Public Sub 設定読み込み()
        With My.Settings
            ' Index positions matter: 11 is the frame pen, 15 and 16 are wall and pillar styles,
            ' 17 the grid line and 18 the text colour.
            iro(0) = .色部屋マップ表示EXPボーナス
            iro(1) = .色部屋マップ表示お金
            iro(2) = .色スタート地点
            iro(3) = .色ゴール地点
            iro(4) = .色がっつりエリア
            iro(5) = .色ぽっくりエリア
            iro(6) = .色幸福きゃんきゃん
            iro(7) = .色冒険功績
            iro(8) = .色白地図
            iro(9) = .色回復の泉
            iro(10) = .色脱出装置
            iro(11) = .色現在地
            iro(12) = .色部屋
            iro(13) = .色通路
            iro(14) = .色下地
            iro(15) = .色壁
            iro(16) = .色柱
            iro(17) = .色グリッド
            iro(18) = .色文字
            iro(19) = .色部屋マップ表示転移
            iro(20) = .色部屋マップ表示赤トゲ
            iro(21) = .色部屋マップ表示幸福きゃんきゃん
            iro(22) = .色部屋マップ表示冒険功績
            iro(23) = .色部屋マップ表示罠
            iro(24) = .色部屋マップ表示赤宝箱
            iro(25) = .色部屋マップ表示緑宝箱
            iro(26) = .色部屋マップ表示その他
            iro(27) = .色部屋マップ表示床
            iro(28) = .色部屋マップ表示枠線
            iro(29) = .色部屋マップ表示内壁等
            moji(0) = .文字部屋マップ表示EXPボーナス
            moji(1) = .文字部屋マップ表示お金
            moji(2) = .文字スタート地点
            moji(3) = .文字ゴール地点
            moji(4) = .文字がっつりエリア
            moji(5) = .文字ぽっくりエリア
            moji(6) = .文字幸福きゃんきゃん
            moji(7) = .文字冒険功績
            moji(8) = .文字白地図
            moji(9) = .文字回復の泉
            moji(10) = .文字脱出装置
            moji(11) = .文字部屋マップ表示転移
            moji(12) = .文字部屋マップ表示赤トゲ
            moji(13) = .文字部屋マップ表示幸福きゃんきゃん
            moji(14) = .文字部屋マップ表示冒険功績
            moji(15) = .文字部屋マップ表示罠
            moji(16) = .文字部屋マップ表示赤宝箱
            moji(17) = .文字部屋マップ表示緑宝箱
            moji(18) = .文字部屋マップ表示その他
            normalmessage = .メッセージ通常表示
            errormessage = .メッセージエラー表示
            genzaitihyouji = .現在地表示
            ' Poll interval of Timer1 in milliseconds.
            Timer1.Interval = .読込間隔
            mapmargin = .マップ表マージン
            heyanagasa = .マップ部屋の長さ
            tuuronagasa = .マップ通路の長さ
            mapfont = .マップフォント
            siyouversion = .使用バージョン
            nikeitoukensaku = .マップ二系統検索
            expyosoku = .経験値予測
            expjidoutyousei = .経験値予測列幅自動調整
            exptansyukuname = .経験値予測短縮名表示
            expkijyunnue = .経験値予測基準上
            expkijyunnsita = .経験値予測基準下
            expwidth = .経験値予測表サイズ.Width
            expheight = .経験値予測表サイズ.Height
            expmargin = .経験値予測表マージン
            expfont = .経験値予測フォント
            expsyosiki = .経験値予測経験値書式
            explvseigen = .経験値予測LV制限
            expkobetuhyoujihozon(0) = .経験値予測個別表示A
            expkobetuhyoujihozon(1) = .経験値予測個別表示B
            expkobetuhyoujihozon(2) = .経験値予測個別表示C
            expkobetuhyoujihozon(3) = .経験値予測個別表示D
            expnormalhyouji = .経験値予測通常時表示
            heyamaphyouji = .部屋マップ表示
            heyamapgenzaitiwakubyougayuusen = .部屋マップ表示他画像描画優先
            heyamapgridsize = .部屋マップ表示グリッドサイズ
            heyamapfont = .部屋マップ表示フォント
            heyamapmargin = .部屋マップ表示画像マージン
            heyamapmojiitihoseix = .部屋マップ表示文字位置補正X
            heyamapmojiitihoseiy = .部屋マップ表示文字位置補正Y
            windowsizejidoutyousei = .ウィンドウサイズ自動調整
            heyamapkatamukityousei(0) = .部屋マップ表示傾き調整407上.X
            heyamapkatamukityousei(1) = .部屋マップ表示傾き調整407上.Y
            heyamapkatamukityousei(2) = .部屋マップ表示傾き調整407右.X
            heyamapkatamukityousei(3) = .部屋マップ表示傾き調整407右.Y
            heyamapkatamukityousei(4) = .部屋マップ表示傾き調整407左.X
            heyamapkatamukityousei(5) = .部屋マップ表示傾き調整407左.Y
            heyamapkatamukityousei(6) = .部屋マップ表示傾き調整408上.X
            heyamapkatamukityousei(7) = .部屋マップ表示傾き調整408上.Y
            heyamapkatamukityousei(8) = .部屋マップ表示傾き調整408右.X
            heyamapkatamukityousei(9) = .部屋マップ表示傾き調整408右.Y
            heyamapkatamukityousei(10) = .部屋マップ表示傾き調整408左.X
            heyamapkatamukityousei(11) = .部屋マップ表示傾き調整408左.Y
            itemsikibetu = .アイテム識別
            itemsikibetumargin = .アイテム識別表マージン
            itemsikibetufont = .アイテム識別フォント
            itemsikibetukobetuhyoujihozon(0) = .アイテム識別個別表示A
            itemsikibetukobetuhyoujihozon(1) = .アイテム識別個別表示B
            itemsikibetukobetuhyoujihozon(2) = .アイテム識別個別表示C
            itemsikibetukobetuhyoujihozon(3) = .アイテム識別個別表示D
            itemsikibetukobetuhyoujihozon(4) = .アイテム識別個別表示E
            itemsikibetuwidth = .アイテム識別表サイズ.Width
            itemsikibetuheight = .アイテム識別表サイズ.Height
            itemsikibetucolwidth = .アイテム識別列の幅
            itemsikibetuzokuseihihyouji = .アイテム識別属性武器非表示

        End With
        ' Four rooms, five passages and 3 pixels of lines; e.g. rooms of 40 and passages of 10
        ' give 160 + 50 + 3 = 213.
        dgvsize = heyanagasa * 4 + tuuronagasa * 5 + 3 'dgv1行または1列の長さ
        ' Client height fits the grid, three margins, both button rows and a 5-pixel gap.
        If windowsizejidoutyousei = True Then Me.ClientSize = New Size(dgvsize + mapmargin * 2, dgvsize + mapmargin * 3 + Button1.Height + Button2.Height + 5)
        With DataGridView1
            .Height = dgvsize '部屋の長さかける4、通路の長さかける5、枠線かける3
            .Width = dgvsize
            .Top = mapmargin
            .Left = mapmargin
            ' Odd rows and columns are rooms, even ones passages, matching the layout in マップデータ作成.
            For i = 0 To 8
                If i Mod 2 <> 0 Then
                    .Rows.Item(i).Height = heyanagasa
                    .Columns.Item(i).Width = heyanagasa
                Else
                    .Rows.Item(i).Height = tuuronagasa
                    .Columns.Item(i).Width = tuuronagasa
                End If
            Next
            '外枠と区切り
            .GridColor = iro(17)
            .DefaultCellStyle.ForeColor = iro(18) '文字色　ちなみに.Style.ForeColorは無効でした 2022/10/15
            .DefaultCellStyle.SelectionForeColor = iro(18) '2022/10/16
            .DefaultCellStyle.Font = mapfont
            ' Style 0 uses iro(16) and style 1 uses iro(15); styles 2..14 use the colour of the
            ' same index.
            cellstyle(0) = New DataGridViewCellStyle With {.BackColor = iro(16)}
            cellstyle(1) = New DataGridViewCellStyle With {.BackColor = iro(15)}
            For i = 2 To 14 '部屋色ロード
                cellstyle(i) = New DataGridViewCellStyle With {.BackColor = iro(i)}
            Next
        End With

        ' Button2, Label1 and Button3 share a row below the grid, each about a third of its width;
        ' Button1 spans the full width below them.
        With Button1
            .Width = dgvsize
            .Top = dgvsize + mapmargin * 2 + Button2.Height + 5
            .Left = mapmargin
        End With
        With Button2
            .Width = dgvsize \ 3 - 8
            .Top = dgvsize + mapmargin * 2
            .Left = mapmargin
        End With
        With Label1
            .Width = dgvsize \ 3 + 8
            .Top = dgvsize + mapmargin * 2
            .Left = mapmargin + dgvsize \ 3 - 4
        End With
        With Button3
            .Width = dgvsize \ 3 - 8
            .Top = dgvsize + mapmargin * 2
            .Left = mapmargin + dgvsize - .Width
        End With
        ' Flags are unpacked only after the packed words are loaded, and the frame is drawn after
        ' its size and colour are known.
        Call 経験値予測個別表示フラグ読込()
        Call アイテム識別個別表示フラグ読込()
        Call 現在地枠描画()

    End Sub

    'エラーメッセージ表示 エラーメッセージ番号
    Public Sub エラーメッセージ表示()
        Dim 番号 As Integer
        ' Code 0 means nothing to report.
        If messagenumber = 0 Then
            Exit Sub
        Else
            番号 = messagenumber
            マップクリア()
            ' The state is cleared even when messages are turned off; only the dialog is skipped.
            If errormessage = True Then
                Dim cleartext As String
                cleartext = vbCrLf & "クリアします。"
                Select Case 番号
                    Case 1
                        MsgBox("IDとハンドル取得：プロセスIDが取得できません。ランス・クエストを起動してから実行して下さい。" & cleartext)
                    Case 2
                        MsgBox("IDとハンドル取得：プロセスハンドルが取得できません。設定画面で正しいプロセスIDを指定して下さい。" & cleartext)
                    Case 3
                        MsgBox("メモリ読込：マップデータがデータ判定NGでした。" & vbCrLf & "マルグリッド迷宮X層のクエスト外で実行したか、マップデータのアドレスが変わったか、誤った候補を選択していたかです。" & vbCrLf & "再度マップ取得を行って下さい。" & cleartext)
                    Case 4
                        MsgBox("メモリ読込：マップデータがメモリ読込できませんでした。" & vbCrLf & "マルグリッド迷宮X層のクエスト外で実行したか、マップデータのアドレスが変わったか、誤った候補を選択していたか、ランス・クエストを再起動したかです。" & vbCrLf & "再度マップ取得を行って下さい。" & cleartext)
                    Case 5
                        MsgBox("メモリ読込：マップ候補が見つかりませんでした。" & vbCrLf & "マルグリッド迷宮X層のクエスト中に実行して下さい。二系統検索がオフの場合は、使用バージョンを正しく設定して下さい。" & cleartext)
                    Case 6
                        MsgBox("メモリ読込：その他のエラーが発生しました。" & cleartext)
                    Case 7
                        MsgBox("メモリ全量読込：その他のエラーが発生しました。" & cleartext)
                    Case 10
                        MsgBox("マップ自動更新：マップアドレスが設定されていません。" & cleartext)
                    Case 11
                        MsgBox("マップ自動更新：マップデータがメモリ読込できませんでした。" & cleartext)
                    Case 12
                        MsgBox("マップ自動更新：その他のエラーが発生しました。" & cleartext)
                    Case 13
                        MsgBox("マップ自動更新：プロセスIDまたはプロセスハンドルが取得できませんでした。" & cleartext)
                    Case 20
                        MsgBox("現在地枠移動：プロセスIDまたはプロセスハンドルが取得できませんでした。" & cleartext)
                    Case 21
                        MsgBox("現在地枠移動：現在地アドレスが設定されていません。" & cleartext)
                    Case 22
                        MsgBox("現在地枠移動：現在地データがデータ判定NGでした。" & cleartext)
                    Case 23
                        MsgBox("現在地枠移動：現在地データがメモリ読込できませんでした。" & cleartext)
                    Case 24
                        MsgBox("現在地枠移動：その他のエラーが発生しました。" & cleartext)
                    Case 30
                        MsgBox("経験値予測メイン：その他のエラーが発生しました。" & cleartext)
                    Case 31
                        MsgBox("経験値予測ボス戦時データ取得：その他のエラーが発生しました。" & cleartext)
                    Case 32
                        MsgBox("経験値予測ボス戦時経験値計算：その他のエラーが発生しました。" & cleartext)
                    Case 33
                        MsgBox("経験値予測経験値差表示：その他のエラーが発生しました。" & cleartext)
                    Case 34
                        MsgBox("経験値予測通常時表示：その他のエラーが発生しました。" & cleartext)
                    Case 35
                        MsgBox("経験値予測メイン：プロセスIDまたはプロセスハンドルが取得できませんでした。" & cleartext)
                    Case 40
                        MsgBox("部屋マップ表示メイン：その他のエラーが発生しました。" & cleartext)
                    Case 41
                        MsgBox("部屋マップ表示メイン：現在地アドレスが設定されていません。" & cleartext)
                    Case 42
                        MsgBox("部屋マップ表示メイン：アドレス計算結果がオーバーフローしました。" & vbCrLf & "誤った使用バージョンを選択している可能性があります。" & cleartext)
                    Case 45
                        MsgBox("部屋マップ表示メイン：プロセスIDまたはプロセスハンドルが取得できませんでした。" & cleartext)
                    Case 46
                        MsgBox("部屋マップ表示メイン：マップデータエラーです。" & vbCrLf & "マップIDがマップデータにありません。" & cleartext)
                    Case 47
                        MsgBox("部屋マップ表示メイン：1回目マップ読込が5秒以内に完了せず、処理がタイムアウトしました。" & cleartext)
                    Case 48
                        MsgBox("部屋マップ表示メイン：2回目マップ読込が5秒以内に完了せず、処理がタイムアウトしました。" & cleartext)
                    Case 49
                        MsgBox("部屋マップ表示メイン：現在地データがメモリ読込できませんでした。" & vbCrLf & "正しい現在値アドレスを取得してから実行して下さい。" & cleartext)
                    Case 51
                        MsgBox("部屋マップ表示画像描画：その他のエラーが発生しました。" & cleartext)
                    Case 53
                        MsgBox("頂点配列作成：その他のエラーが発生しました。" & cleartext)
                    Case 54
                        MsgBox("部屋マップ表示画像描画：マップデータエラーです。" & vbCrLf & "描画終了フラグがマップデータ中にありませんでした。" & cleartext)
                    Case 55
                        MsgBox("頂点配列作成：マップデータエラーです。" & vbCrLf & "傾きデータがないのにマップデータ引数がありません。" & cleartext)
                    Case 56
                        MsgBox("頂点配列作成：マップデータエラーです。" & vbCrLf & "起点データ・差分データの要素数が3未満です。" & cleartext)
                    Case 60
                        MsgBox("アイテム識別メイン：プロセスIDまたはプロセスハンドルが取得できませんでした。" & cleartext)
                    Case 61
                        MsgBox("アイテム識別メイン：現在地アドレスが設定されていません。" & cleartext)
                    Case 62
                        MsgBox("アイテム識別メイン：現在地データがデータ判定NGでした。" & cleartext)
                    Case 63
                        MsgBox("アイテム識別メイン：その他のエラーが発生しました。" & cleartext)
                    Case 64
                        MsgBox("クエストアイテムアドレス取得：その他のエラーが発生しました。" & cleartext)
                    Case 65
                        MsgBox("クエストアイテム表示：その他のエラーが発生しました。" & cleartext)
                End Select
            End If
        End If

    End Sub


    'マップ自動更新関連
    'マップ自動更新メイン
    Public Function マップ自動更新() As Integer
        Try
            Dim change As Integer
            ' Returns 1 on a good read, 2 when the record fails the check, and 0 with codes 10..13
            ' on errors.
            If messagenumber <> 0 Then Return 0
            If IDとハンドル取得() = 0 Then
                messagenumber = 13
                Return 0
            End If
            If mapaddress = 0 Then
                messagenumber = 10
                Return 0
            End If
            ' Reads the ten-value record from the known address into mapbuf.
            ret = ReadProcessMemory(hProcess, mapaddress, mapbuf(0), checkkosuu * 4, read)
            If ret = True Then
                If マップデータ判定(mapbuf, 0, 0) = 0 Then
                    ' Outside a map the record also fails the check, so this is not treated as an
                    ' error.
                    Return 2 'マップデータが無い場合もデータ判定NGになるので無視
                End If
            Else
                messagenumber = 11
                Return 0
            End If
            ' Copies the record into QD(1..10) and flags a change if any value differs from maeQD.
            change = 0
            For i = 1 To 10
                QD(i) = mapbuf(i - 1)
                If maeQD(i) <> QD(i) Then
                    change = 1
                    maeQD(i) = QD(i)
                End If
            Next
            ' Rebuilds and repaints only when something changed and nothing was redrawn earlier in
            ' this pass.
            If change = 1 AndAlso mapkousinzumi = False Then
                マップデータ作成(0)
                マップ色塗り(0)
                mapkousinzumi = True
            End If
            Return 1
        Catch
            messagenumber = 12
            Return 0
        End Try
    End Function
    '現在地枠移動
    Public Function 現在地枠移動() As Integer
        Try
            Dim x As Integer
            Dim y As Integer
            If messagenumber <> 0 Then Return 0
            If IDとハンドル取得() = 0 Then
                messagenumber = 20
                Return 0
            End If
            If genzaitiaddress = 0 Then
                messagenumber = 21
                Return 0
            End If
            ' One 4-byte read of the current cell from the known address.
            ret = ReadProcessMemory(hProcess, genzaitiaddress, intbuf, 4, read)
            If ret = True Then
                ' Values outside 1..16 are code 22.
                If intbuf > 16 OrElse intbuf < 1 Then
                    messagenumber = 22
                    Return 0
                End If
            Else
                messagenumber = 23
                Return 0
            End If
            If intbuf >= 1 AndAlso intbuf <= 16 Then
                QD(0) = intbuf
                ' The frame moves only when the cell changed.
                If QD(0) <> maeQD(0) Then
                    maeQD(0) = QD(0)
                    ' Pixel position of cell n: column (n-1) Mod 4 and row (n-1) \ 4, each passing
                    ' that many rooms plus one more passage. Example: n = 6, rooms 40, passages 10
                    ' → x = 40 + 20 = 60, y = 60.
                    x = heyanagasa * ((QD(0) - 1) Mod 4) + tuuronagasa * ((QD(0) - 1) Mod 4 + 1)
                    y = heyanagasa * ((QD(0) - 1) \ 4) + tuuronagasa * ((QD(0) - 1) \ 4 + 1)
                    ' Hidden while moving and shown again only if polling is on.
                    PictureBox1.Visible = False
                    PictureBox1.Location = New Point(x, y)
                    If Timer1.Enabled = True Then PictureBox1.Visible = True
                    ' A move counts as a change so the room map and item stages refresh this tick.
                    mapkousinzumi = True
                End If
            End If
            Return 1
        Catch
            messagenumber = 24
            Return 0
        End Try
    End Function
    '現在地枠描画
    Public Sub 現在地枠描画()
        ' Draws a 3-pixel rectangle the size of one room in colour iro(11) onto a new bitmap that
        ' becomes the frame image.
        Dim bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim pen As New Pen(iro(11), 3)
        Try
            g.DrawRectangle(pen, 1, 1, heyanagasa, heyanagasa)
            pen.Dispose()
            g.Dispose()
            ' 0 would make the position formula below negative, so cell 1 is used.
            If QD(0) = 0 Then QD(0) = 1 '0だと色々無効になるため
            If QD(0) >= 1 AndAlso QD(0) <= 16 Then
                PictureBox1.Visible = False
                ' The previous bitmap is disposed before it is replaced.
                If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
                PictureBox1.Image = bmp
                Dim x As Integer = heyanagasa * ((QD(0) - 1) Mod 4) + tuuronagasa * ((QD(0) - 1) Mod 4 + 1)
                Dim y As Integer = heyanagasa * ((QD(0) - 1) \ 4) + tuuronagasa * ((QD(0) - 1) \ 4 + 1)
                PictureBox1.Location = New Point(x, y)
                If Timer1.Enabled = True Then PictureBox1.Visible = True
            End If
        Catch
            If errormessage = True Then MsgBox("現在地枠描画：その他のエラーが発生しました。")
        End Try
    End Sub

    '現在地設定
    Public Function 現在地設定() As Integer
        ' Nothing to do once the address is known. Returns 1 when set or already known, 0 when no
        ' candidate exists, 2 when the user cancels.
        If genzaitiaddress = 0 Then
            If genzaitikouhosuu = 0 Then
                If errormessage = True Then
                    MsgBox("現在地アドレス候補が見つかりませんでした。マルグリッド迷宮X層のクエスト中に実行して下さい。")
                End If
                Return 0
            ElseIf genzaitikouhosuu = 1 Then
                ' Column 10 is the address and column 9 the current cell value.
                genzaitiaddress = genzaitikouho(0, 10)
                QD(0) = genzaitikouho(0, 9)
            Else
                ' Asks about candidates one by one; No on the last sets i to 0 and Next turns it
                ' back to 1, so the questions cycle until Yes or Cancel.
                For i = 1 To genzaitikouhosuu
                    Dim result As DialogResult = 現在地候補質問(i)
                    If result = DialogResult.Yes Then
                        genzaitiaddress = genzaitikouho(i - 1, 10)
                        QD(0) = genzaitikouho(i - 1, 9)
                        Exit For
                    ElseIf result = DialogResult.No Then
                        If i = genzaitikouhosuu Then i = 0
                    Else
                        If normalmessage = True Then MsgBox("現在地アドレスは設定されません。現在地表示・マップ自動更新機能は使えません。")
                        Return 2
                    End If
                Next
            End If
        End If
        Return 1
    End Function
    '現在地候補質問
    Public Function 現在地候補質問(i As Integer) As DialogResult
        ' Only called with at least two candidates; from three on, the third is listed as well.
        ' The six values before each cell value are shown in hex.
        If genzaitikouhosuu >= 3 Then
            Return MessageBox.Show("現在地アドレスの候補が" & genzaitikouhosuu & "個見つかりました。" & vbCrLf & "とりあえずどれか選んでみて、違っていた場合はクリアしてやり直して下さい。" & vbCrLf & vbCrLf _
                    & i & "番目の候補にしますか？(値：" & genzaitikouho(i - 1, 9) & ",アドレス：" & Hex(genzaitikouho(i - 1, 10)) & ")　※値は10進数です。" & vbCrLf & vbCrLf _
                    & "1番目(値：" & genzaitikouho(0, 9) & ",アドレス：" & Hex(genzaitikouho(0, 10)) & ")　値の前：" & Hex(genzaitikouho(0, 3)) & "," & Hex(genzaitikouho(0, 4)) & "," & Hex(genzaitikouho(0, 5)) & "," & Hex(genzaitikouho(0, 6)) & "," & Hex(genzaitikouho(0, 7)) & "," & Hex(genzaitikouho(0, 8)) & vbCrLf _
                    & "2番目(値：" & genzaitikouho(1, 9) & ",アドレス：" & Hex(genzaitikouho(1, 10)) & ")　値の前：" & Hex(genzaitikouho(1, 3)) & "," & Hex(genzaitikouho(1, 4)) & "," & Hex(genzaitikouho(1, 5)) & "," & Hex(genzaitikouho(1, 6)) & "," & Hex(genzaitikouho(1, 7)) & "," & Hex(genzaitikouho(1, 8)) & vbCrLf _
                    & "3番目(値：" & genzaitikouho(2, 9) & ",アドレス：" & Hex(genzaitikouho(2, 10)) & ")　値の前：" & Hex(genzaitikouho(2, 3)) & "," & Hex(genzaitikouho(2, 4)) & "," & Hex(genzaitikouho(2, 5)) & "," & Hex(genzaitikouho(2, 6)) & "," & Hex(genzaitikouho(2, 7)) & "," & Hex(genzaitikouho(2, 8)), "現在地候補選択", MessageBoxButtons.YesNoCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
        Else
            Return MessageBox.Show("現在地アドレスの候補が" & genzaitikouhosuu & "個見つかりました。" & vbCrLf & "とりあえずどれか選んでみて、違っていた場合はクリアしてやり直して下さい。" & vbCrLf & vbCrLf _
                    & i & "番目の候補にしますか？(値：" & genzaitikouho(i - 1, 9) & ",アドレス：" & Hex(genzaitikouho(i - 1, 10)) & ")　※値は10進数です。" & vbCrLf & vbCrLf _
                    & "1番目(値：" & genzaitikouho(0, 9) & ",アドレス：" & Hex(genzaitikouho(0, 10)) & ")　値の前：" & Hex(genzaitikouho(0, 3)) & "," & Hex(genzaitikouho(0, 4)) & "," & Hex(genzaitikouho(0, 5)) & "," & Hex(genzaitikouho(0, 6)) & "," & Hex(genzaitikouho(0, 7)) & "," & Hex(genzaitikouho(0, 8)) & vbCrLf _
                    & "2番目(値：" & genzaitikouho(1, 9) & ",アドレス：" & Hex(genzaitikouho(1, 10)) & ")　値の前：" & Hex(genzaitikouho(1, 3)) & "," & Hex(genzaitikouho(1, 4)) & "," & Hex(genzaitikouho(1, 5)) & "," & Hex(genzaitikouho(1, 6)) & "," & Hex(genzaitikouho(1, 7)) & "," & Hex(genzaitikouho(1, 8)), "現在地候補選択", MessageBoxButtons.YesNoCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)

        End If
    End Function

    ''' <summary>
    ''' Dereferences one 4-byte value. Returns 0 for address 0 or a failed read, so a zero link in a
    ''' nested chain makes the next AtoV(0) return 0 without reading.
    ''' </summary>
    Public Function AtoV(address As Integer) As Integer
        If address = 0 Then Return 0
        If ReadProcessMemory(hProcess, address, intbuf, 4, read) = False Then
            Return 0
        End If
        Return intbuf
    End Function

    ''' <summary>
    ''' Returns 1 for a map estimate, 2 for a position estimate, 3 for both and 0 for neither.
    ''' </summary>
    Public Function 推定アドレス取得() As Integer
        Dim addresskosuu, address As Integer
        addresskosuu = 0
        Try
            If IDとハンドル取得() = 0 Then Return 0
            If basex = 0 OrElse basey = 0 Then Call Basexy取得()

            ' Pointer chain from basey (offset shifted by siyouversion) through basex; the record
            ' starts 4 bytes after the final value.
            address = AtoV(AtoV(basex + AtoV(basey + (263 + siyouversion) * 4) * 4))
            If address <> 0 Then
                address += 4
                ret = ReadProcessMemory(hProcess, address, mapbuf(0), checkkosuu * 4, read)
                ' The estimate is kept only if it passes the full record check; it is stored in
                ' suiteimapaddress and appended to the candidates.
                If ret = True AndAlso マップデータ判定(mapbuf, 0, 0) = 1 Then
                    addresskosuu += 1
                    suiteimapaddress = address
                    If mapkouhosuu < maxmapkouhosuu Then
                        For ii = 0 To 9
                            mapkouho(mapkouhosuu, ii) = mapbuf(ii)
                        Next
                        mapkouho(mapkouhosuu, 10) = suiteimapaddress
                        mapkouhosuu += 1
                    End If
                End If
            End If
            ' The position estimate is basey plus (227 + siyouversion)*4, e.g. version 1 gives 912
            ' bytes.
            If basey <> 0 Then
                address = basey + (227 + siyouversion) * 4
                If address - 36 >= 0 Then
                    ' Reading from 36 bytes before lets the ten values end at the estimate,
                    ' matching the layout of scan candidates where column 9 is the cell.
                    ret = ReadProcessMemory(hProcess, address - 36, mapbuf(0), checkkosuu * 4, read)
                    If ret = True AndAlso mapbuf(9) >= 1 AndAlso mapbuf(9) <= 16 Then
                        addresskosuu += 2
                        suiteigenzaitiaddress = address
                        If genzaitikouhosuu < maxgenzaitikouhosuu Then
                            For ii = 0 To 9
                                genzaitikouho(genzaitikouhosuu, ii) = mapbuf(ii)
                            Next
                            genzaitikouho(genzaitikouhosuu, 10) = suiteigenzaitiaddress
                            genzaitikouhosuu += 1
                        End If
                    End If
                End If
            End If
            Return addresskosuu
        Catch
            MsgBox("推定アドレス取得：その他のエラーが発生しました。")
            Return 0
        End Try
    End Function

    '経験値予測関連
    '経験値予測
    Public Function 経験値予測メイン() As Integer
        Try
            Dim kiaddress, jj As Integer
            If messagenumber <> 0 Then Return 0
            If expyosoku = True Then
                ' Makes sure the experience window is visible before filling it.
                Form4.Show()
                If IDとハンドル取得() = 0 Then
                    messagenumber = 35
                    Return 0
                End If
                ' Both flags set clears them so the current phase is evaluated again.
                If expyosokuset = True AndAlso nextexpset = True Then
                    expyosokuset = False
                    nextexpset = False
                End If
                If basex = 0 OrElse basey = 0 Then Call Basexy取得()

                ' Two values relative to basey pick the ボス戦時 path; otherwise the normal list is
                ' shown.
                If AtoV(basey + (357 + siyouversion) * 4) = 2 AndAlso AtoV(basey + (355 + siyouversion) * 4) = 1 Then
                    ptbsum = 0
                    ' Counts the positive entries in a five-slot list reached through the chain
                    ' into ptbsum.
                    kiaddress = AtoV(basey + (196 + siyouversion) * 4)
                    kiaddress = AtoV(AtoV(basex + kiaddress * 4)) + 4
                    If ReadProcessMemory(hProcess, kiaddress, mapbuf(0), 5 * 4, read) Then
                        For jj = 0 To 4
                            If mapbuf(jj) > 0 Then ptbsum += 1
                        Next
                    End If
                    If ptbsum > 0 Then
                        ' Computed once per phase: expyosokuset blocks repeats until reset, and
                        ' the scene must equal 147.
                        If expyosokuset = False AndAlso AtoV(basey + 656) = 147 Then
                            nextexpset = False
                            ' The three steps run in order and stop at the first failure, which
                            ' has already set its own code.
                            If 経験値予測ボス戦時データ取得() > 0 AndAlso 経験値予測ボス戦時経験値計算() > 0 AndAlso 経験値予測経験値差表示(1) > 0 Then
                                expyosokuset = True
                            Else
                                Return 0
                            End If
                        End If
                    Else
                        ' With no counted entries, the normal list is shown once and nextexpset
                        ' blocks repeats.
                        If nextexpset = False Then
                            expyosokuset = False
                            If 経験値予測通常時表示() = 0 Then Return 0
                            nextexpset = True
                        End If
                    End If
                Else
                    If nextexpset = False Then
                        expyosokuset = False
                        If 経験値予測通常時表示() = 0 Then Return 0
                        nextexpset = True
                    End If
                End If
            Else
                ' Disabled in settings: the window is closed and both flags cleared so a later
                ' enable starts fresh.
                If Form4 IsNot Nothing Then Form4.Close()
                expyosokuset = False
                nextexpset = False
            End If
            Return 1
        Catch
            messagenumber = 30
            Return 0
        End Try
    End Function

    'ボス戦時データ取得
    Public Function 経験値予測ボス戦時データ取得() As Integer

        Dim address, jj, kazu, kiaddress, charaaddress, vv, ii, kk As Integer
        Dim daikosuu As Integer = 0
        Dim 名前バッファ(19) As Byte
        Dim ptabuf(4) As Integer

        Try
            If messagenumber <> 0 Then Return 0

            If basex = 0 OrElse basey = 0 Then Call Basexy取得()

            world = AtoV(basey + 736)
            expbonus = AtoV(basey + (268 + siyouversion) * 4)
            address = AtoV(basey + 628)

            kaisou = AtoV(AtoV(AtoV(basex + address * 4)) + 896)
            usirokarasidou = AtoV(AtoV(AtoV(basex + address * 4)) + 1064)
            maxC = AtoV(basey + 620)

            ' siyouversion 0 has no doubling flag to read.
            If siyouversion = 0 Then nibaimode = 0 Else nibaimode = AtoV(basey + 740)

            ptasum = 0 'ptAの数
            ' ptasum counts positive slot numbers in another five-slot list; ptabuf keeps them for
            ' the small-party test below.
            address = AtoV(basey + (194 + siyouversion) * 4)
            address = AtoV(AtoV(basex + address * 4)) + 4
            If ReadProcessMemory(hProcess, address, ptabuf(0), 5 * 4, read) Then
                For ii = 0 To 4
                    If ptabuf(ii) > 0 Then ptasum += 1
                Next
            End If
            irekaeflag = AtoV(basey + (479 + siyouversion) * 4) 'ptA入れ替えフラグ 2023/12/26
            ' Per-character arrays that the filters leave untouched are cleared so old entries
            ' cannot appear.
            Array.Clear(expamari, 0, expamari.Length)
            Array.Clear(charaname, 0, charaname.Length)
            Array.Clear(expbairitu, 0, expbairitu.Length)
            Array.Clear(charaid, 0, charaid.Length)
            sendoulv = 0 '最大レベル初期化
            vv = 0
            kiaddress = AtoV(basey + 604)
            kiaddress = AtoV(AtoV(basex + kiaddress * 4))
            ' Character table slots 20..maxC; each holds an index resolved through basex to a
            ' character record.
            For ii = 20 To maxC
                address = AtoV(kiaddress + ii * 4)
                charaaddress = AtoV(AtoV(basex + address * 4))
                address = AtoV(charaaddress + 0)
                ' ID 0 and 27 are skipped. Each ID 2 becomes 100, 101, … in table order so each
                ' gets its own flag at index 100+n. A skip does not advance vv, so the next
                ' character reuses the slot.
                If address = 0 Then
                    Continue For
                ElseIf address = 2 Then
                    address = 100 + daikosuu
                    daikosuu += 1
                ElseIf address = 27 Then
                    Continue For
                End If

                tourokujyoutai(vv) = AtoV(charaaddress + 4)
                ' A registration state of 3 or more excludes the character.
                If tourokujyoutai(vv) >= 3 Then
                    Continue For
                End If
                ' The level counts toward sendoulv before IDs 1 and 72 are excluded, so they still
                ' raise the top level.
                charalv(vv) = AtoV(charaaddress + 44) 'レベルを取得
                If charalv(vv) > sendoulv Then sendoulv = charalv(vv)
                If address = 1 OrElse address = 72 Then
                    Continue For
                End If

                sainougenkai(vv) = AtoV(charaaddress + 48)
                ' Characters already at their cap are not listed.
                If charalv(vv) >= sainougenkai(vv) Then
                    Continue For
                End If
                ' Below the level limit, only characters whose flag is set are listed.
                If charalv(vv) < explvseigen AndAlso expkobetuhyoujiflag(address) = False Then
                    Continue For
                End If
                If charalv(vv) >= 9999 Then
                    Continue For
                End If
                charaid(vv) = address 'キャラIDを取得
                genzaiexp(vv) = AtoV(charaaddress + 52) '現在経験値取得
                address = AtoV(charaaddress + 192)
                maxtoutatulv(vv) = AtoV(AtoV(AtoV(basex + address * 4)) + 128)

                ' Full name: pointer at offset 16 with 20 bytes; short name: offset 20 with 10
                ' bytes.
                If exptansyukuname = False Then
                    jj = 4
                    kazu = 20
                Else
                    jj = 5
                    kazu = 10
                End If
                address = AtoV(charaaddress + jj * 4)
                address = AtoV(AtoV(basex + address * 4))
                ret = ReadProcessMemory(hProcess, address, mapbuf(0), kazu, read)

                Array.Clear(名前バッファ, 0, 名前バッファ.Length)
                If ret Then
                    ' Unpacks little-endian bytes from the Integer buffer, e.g. byte 5 is bits
                    ' 8..15 of mapbuf(1), stopping at the first zero byte.
                    For kk = 0 To kazu - 1
                        名前バッファ(kk) = CByte((mapbuf(kk \ 4) >> 8 * (kk Mod 4)) And 255)
                        If 名前バッファ(kk) = 0 Then Exit For
                    Next
                End If
                ' Decodes with code page 932; the remaining zero bytes become NUL characters,
                ' which the small-party copy removes with Replace.
                charaname(vv) = System.Text.Encoding.GetEncoding(932).GetString(名前バッファ)

                ' The value at offset 152 indexes the list at basey+608, and the second word of
                ' the referenced record selects a percentage added to expbairitu; several cases
                ' add nothing.
                jj = AtoV(charaaddress + 152)
                address = AtoV(basey + 608)
                address = AtoV(AtoV(AtoV(basex + address * 4)) + jj * 4)
                address = AtoV(AtoV(basex + address * 4)) + 4
                Select Case AtoV(address)
                    Case 55
                        expbairitu(vv) += 30
                    Case 13
                        expbairitu(vv) += 10
                    Case 56
                    Case 57
                    Case 60
                    Case 62
                    Case 58, 59
                        expbairitu(vv) += 30
                    Case 61
                        expbairitu(vv) += 30
                    Case 63
                        expbairitu(vv) += 30
                End Select

                ' A second lookup from offset 156 through the same list adds 10 or 20 percent for
                ' two values.
                jj = AtoV(charaaddress + 156)
                address = AtoV(basey + 608)
                address = AtoV(AtoV(AtoV(basex + address * 4)) + jj * 4)
                address = AtoV(AtoV(basex + address * 4)) + 4

                Select Case AtoV(address)
                    Case 206
                        expbairitu(vv) += 10
                    Case 343
                        expbairitu(vv) += 20
                End Select


                ' Twenty entries of the list reached from offset 176. ID 271 below level 50 adds
                ' 50 for character 6 and 20 for others, halved when the value at +8 is not
                ' positive (e.g. 50 → 25); 309/310 add 50 when world is 3 or else 100 below level
                ' 50; 526 adds 20 when +8 is positive.
                jj = AtoV(charaaddress + 176)
                For kk = 1 To 20
                    address = AtoV(AtoV(AtoV(basex + jj * 4)) + kk * 4)
                    address = AtoV(AtoV(basex + address * 4))
                    Select Case AtoV(address + 0)
                        Case 271
                            If charalv(vv) < 50 Then
                                If charaid(vv) = 6 Then
                                    kazu = 50
                                Else
                                    kazu = 20
                                End If
                                If AtoV(address + 8) > 0 Then
                                    expbairitu(vv) += kazu
                                Else
                                    expbairitu(vv) += kazu \ 2
                                End If
                            End If
                        Case 309, 310
                            If world = 3 Then
                                expbairitu(vv) += 50
                            ElseIf charalv(vv) < 50 Then
                                expbairitu(vv) += 100
                            End If
                        Case 526
                            If AtoV(address + 8) > 0 Then
                                expbairitu(vv) += 20
                            End If
                    End Select
                Next

                '獲得経験値関連
                If ptasum <= 3 AndAlso irekaeflag = 0 Then
                    expsyouninnzuubonus(vv) = 100
                    For kk = 0 To 4
                        If ii = ptabuf(kk) Then
                            Exit For
                        End If
                    Next
                    ' kk is 5 after the loop when no match was found, so only matches are copied.
                    If kk <= 4 Then
                        vv += 1
                        charaid(vv) = charaid(vv - 1)
                        charalv(vv) = charalv(vv - 1)
                        sainougenkai(vv) = sainougenkai(vv - 1)
                        genzaiexp(vv) = genzaiexp(vv - 1)
                        maxtoutatulv(vv) = maxtoutatulv(vv - 1)
                        charaname(vv) = Replace(charaname(vv - 1), vbNullChar, "") & "（少"
                        expbairitu(vv) = expbairitu(vv - 1)
                        Select Case ptasum
                            Case 1
                                expsyouninnzuubonus(vv) = 200
                            Case 2
                                expsyouninnzuubonus(vv) = 150
                            Case 3
                                expsyouninnzuubonus(vv) = 120
                        End Select
                    End If
                End If

                vv += 1
            Next
            ' vv counts entries written, including the copies.
            keisannninnzuu = vv
            Return 1
        Catch
            messagenumber = 31
            Return 0
        End Try
    End Function

    'ボス戦時経験値計算
    Public Function 経験値予測ボス戦時経験値計算() As Integer
        Try
            Dim teikei As Long
            If messagenumber <> 0 Then Return 0
            ' No characters: nothing to compute, reported as success.
            If keisannninnzuu = 0 Then Return 1

            ' Base gain is 1 when ptbsum is 1, else kaisou × (100 + usirokarasidou).
            If ptbsum = 1 Then
                teikei = 1
            Else
                teikei = kaisou * (100 + usirokarasidou)
            End If
            If world = 3 Then
                teikei *= 7
            ElseIf world = 2 Then
                teikei *= 3
            End If
            ' Each step truncates with Int, so the order of steps changes the result. Example:
            ' ptbsum 3, kaisou 10, usirokarasidou 0, world 1, no bonus, no doubling → 1000, ×1.2 =
            ' 1200, ×1.5 = 1800.
            teikei = CLng(Int(teikei * 1.2))
            If nibaimode = 1 Then teikei *= 2
            If world = 3 Then teikei *= 3
            Select Case ptbsum
                Case 5
                    teikei *= 3
                Case 3
                    teikei = CLng(Int(teikei * 1.5))
                Case 4
                    teikei *= 2
                Case 2
                    teikei = CLng(Int(teikei * 1.2))
            End Select
            ' Percentage bonus, e.g. expbonus 25 turns 1800 into 2250.
            If expbonus > 0 Then '誤差が出るから切り捨て必須
                teikei = CLng(Int(teikei * ((100 + expbonus) * 0.01)))
            End If

            'Lv設定
            For kk = 0 To keisannninnzuu - 1
                ' In world 3 a character more than 30 levels below sendoulv gets 300 added to its
                ' percentage, others 100; e.g. expbairitu 30 + 100 turns 1800 into 2340.
                If charalv(kk) + 30 < sendoulv AndAlso world = 3 Then
                    expbairitu(kk) += 300
                Else
                    expbairitu(kk) += 100
                End If
                kakutokuexp(kk) = CLng(Int(teikei * (expbairitu(kk) * 0.01)))
                ' Only the copied rows carry a bonus other than 100, so only they are scaled
                ' again.
                If ptasum <= 3 AndAlso irekaeflag = 0 AndAlso expsyouninnzuubonus(kk) <> 100 Then
                    kakutokuexp(kk) = CLng(Int(kakutokuexp(kk) * (expsyouninnzuubonus(kk) * 0.01)))
                End If
                ' World 1 reductions by version: version 1 halves above level 67 and divides by 3
                ' more above 82 (÷6 in total); other versions divide by 4 above 67 and by 3 more
                ' above 72 (÷12).
                If world = 1 Then
                    If siyouversion = 1 Then
                        If charalv(kk) > 67 Then
                            kakutokuexp(kk) \= 2
                        End If
                        If charalv(kk) > 82 Then
                            kakutokuexp(kk) \= 3
                        End If
                    Else
                        If charalv(kk) > 67 Then
                            kakutokuexp(kk) \= 4
                        End If
                        If charalv(kk) > 72 Then
                            kakutokuexp(kk) \= 3
                        End If
                    End If
                End If

                ' At least 1 is granted, before the cap and state checks can set it to 0.
                If kakutokuexp(kk) = 0 Then
                    kakutokuexp(kk) = 1
                End If
                If charalv(kk) >= sainougenkai(kk) Then
                    kakutokuexp(kk) = 0
                    genzaiexp(kk) = 0
                End If
                If tourokujyoutai(kk) = 3 Then
                    kakutokuexp(kk) = 0
                End If
                ' Current experience plus the gain, minus what 才能限界までの経験値差取得 says is needed to
                ' reach the cap; a negative result is the shortfall.
                expamari(kk) = genzaiexp(kk) + (kakutokuexp(kk))
                才能限界までの経験値差取得(kk)
            Next
            Return 1
        Catch
            messagenumber = 32
            Return 0
        End Try
    End Function

    '経験値差表示
    Public Function 経験値予測経験値差表示(Optional ボス戦呼び出し As Integer = 0) As Integer
        Dim koi As Integer
        Try
            If messagenumber <> 0 Then Return 0
            If keisannninnzuu = 0 Then Return 1
            ' One row per computed character.
            Dim newlvitem(keisannninnzuu - 1) As ListViewItem
            Dim oi, hoi As Integer
            ' expindex starts as 0..81 and is sorted together with expamari, so expamari(oi)
            ' belongs to slot expindex(oi).
            For oi = 0 To maxkeisannninnzuu - 1
                expindex(oi) = oi
            Next oi
            Array.Sort(Of Long, Integer)(expamari, expindex)
            With Form4.ListView1
                .BeginUpdate()
                ' Walks from the largest value down, skipping slots whose charaid is 0 (cleared or
                ' never filled).
                For oi = maxkeisannninnzuu - 1 To 0 Step -1
                    hoi = expindex(oi)
                    If charaid(hoi) <> 0 Then
                        newlvitem(koi) = New ListViewItem(New String() {charaname(hoi), expamari(oi).ToString(expsyosiki)})
                        koi += 1
                    End If
                Next oi
                .Items.Clear()
                .Items.AddRange(newlvitem)
                ' Column widths follow the header text when the setting is on.
                If expjidoutyousei = True Then .AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
                ' After a ボス戦時 calculation the view scrolls to the first negative row, the
                ' boundary between characters who reach their cap and those who do not.
                If ボス戦呼び出し = 1 Then
                    For oi = 0 To .Items.Count - 1
                        ' The sign is read back from the displayed text formatted with expsyosiki.
                        If CLng(.Items(oi).SubItems(1).Text) < 0 Then Exit For
                    Next
                    ' No negative row: the last row is used.
                    If oi > .Items.Count - 1 Then oi = .Items.Count - 1
                    ' Example: boundary 10, 3 rows above and 5 below → EnsureVisible(7) and then
                    ' EnsureVisible(15), both clamped to the list.
                    If oi - expkijyunnue >= 0 Then
                        .EnsureVisible(oi - expkijyunnue)
                    Else
                        .EnsureVisible(0)
                    End If
                    If oi + expkijyunnsita <= .Items.Count - 1 Then
                        .EnsureVisible(oi + expkijyunnsita)
                    Else
                        .EnsureVisible(.Items.Count - 1)
                    End If
                Else
                    .EnsureVisible(0)
                End If
                .EndUpdate()
            End With
            Return 1
        Catch
            messagenumber = 33
            Return 0
        End Try
    End Function

    '経験値予測通常時表示
    Public Function 経験値予測通常時表示() As Integer
        Dim x As Integer
        Dim jj As Integer
        Dim a As Integer
        Dim ii As Integer
        Dim kaiaddress As Integer
        Dim charaaddress As Integer
        Dim 名前バッファ(19) As Byte
        Dim daikosuu As Integer = 0

        Try
            If messagenumber <> 0 Then Return 0
            If basex = 0 OrElse basey = 0 Then Call Basexy取得()
            ' Rereads the last table slot, since the normal list can run without the ボス戦時 data
            ' pass.
            maxC = AtoV(basey + 620)
            Array.Clear(expamari, 0, expamari.Length)
            Array.Clear(charaname, 0, charaname.Length)
            Array.Clear(charaid, 0, charaid.Length)

            x = 0
            kaiaddress = AtoV(basey + 604)
            kaiaddress = AtoV(AtoV(basex + kaiaddress * 4))
            For ii = 20 To maxC
                jj = AtoV(kaiaddress + ii * 4)
                charaaddress = AtoV(AtoV(basex + jj * 4))
                jj = AtoV(charaaddress + 0)
                ' IDs 0, 1, 72 and 27 are excluded; each ID 2 becomes 100+n as in the ボス戦時 pass.
                If jj > 1 AndAlso jj <> 72 AndAlso jj <> 27 Then
                    If jj = 2 Then
                        jj = 100 + daikosuu
                        daikosuu += 1
                    End If
                    tourokujyoutai(x) = AtoV(charaaddress + 4)
                    ' Only state 4 is excluded here, unlike the ボス戦時 pass which excludes 3 and
                    ' above.
                    If tourokujyoutai(x) = 4 Then
                        Continue For
                    End If
                    charalv(x) = AtoV(charaaddress + 44)
                    sainougenkai(x) = AtoV(charaaddress + 48)
                    ' Listed when at the cap, at or above the level limit, or flagged, and below
                    ' level 9999.
                    If charalv(x) >= sainougenkai(x) OrElse charalv(x) >= explvseigen OrElse expkobetuhyoujiflag(jj) = True Then
                        If charalv(x) < 9999 Then
                            charaid(x) = jj
                            genzaiexp(x) = AtoV(charaaddress + 52)
                            a = AtoV(charaaddress + 192)
                            maxtoutatulv(x) = AtoV(AtoV(AtoV(basex + a * 4)) + 128)

                            If exptansyukuname = False Then
                                a = 4
                                jj = 20
                            Else
                                a = 5
                                jj = 10
                            End If
                            a = AtoV(charaaddress + a * 4) '名前
                            a = AtoV(AtoV(basex + a * 4))
                            ' jj is reused here as the byte count of the name read.
                            ret = ReadProcessMemory(hProcess, a, mapbuf(0), jj, read)

                            Array.Clear(名前バッファ, 0, 名前バッファ.Length)
                            If ret Then
                                For kk = 0 To jj - 1
                                    名前バッファ(kk) = CByte((mapbuf(kk \ 4) >> 8 * (kk Mod 4)) And 255)
                                    If 名前バッファ(kk) = 0 Then Exit For
                                Next kk
                            End If
                            charaname(x) = System.Text.Encoding.GetEncoding(932).GetString(名前バッファ)
                            x += 1
                        End If
                    End If
                End If
            Next
            keisannninnzuu = x

            If keisannninnzuu = 0 Then Return 1

            ' Setting 0: experience minus that needed for the current level, so a negative value
            ' is what remains to level up; at the cap it is 0. Otherwise: the same cap shortfall
            ' as the ボス戦時 list, without any gain.
            If expnormalhyouji = 0 Then
                For x = 0 To keisannninnzuu - 1
                    If charalv(x) < sainougenkai(x) Then
                        expamari(x) = genzaiexp(x) - 最大経験値取得(charalv(x), maxtoutatulv(x))
                    Else
                        expamari(x) = 0
                    End If
                Next x
            Else
                For x = 0 To keisannninnzuu - 1
                    expamari(x) = genzaiexp(x)
                    才能限界までの経験値差取得(x)
                Next x
            End If

            If 経験値予測経験値差表示(0) = 0 Then Return 0
            Return 1
        Catch ex As Exception
            messagenumber = 34
            Return 0
        End Try
    End Function

    '経験値計算100まで
    Public Sub 経験値計算100まで()
        ' Level 1 needs 100; each next level multiplies by 1.2 below 35, by 1.15 from 35 to 49 and
        ' by 1.06 from 50, truncating; e.g. level 2 = 120, level 3 = 144.
        Dim i, keikentikei As Integer
        keikentikei = 100
        saisyomaxexp(1) = 100
        For i = 2 To 100
            If i >= 50 Then
                keikentikei = CInt(Int(keikentikei * 1.06))
            ElseIf i >= 35 Then
                keikentikei = CInt(Int(keikentikei * 1.15))
            Else
                keikentikei = CInt(Int(keikentikei * 1.2))
            End If
            ' Large values are rounded down to 100, 1000 or 10000, and the rounded value is the
            ' base for the next level.
            If keikentikei > 9999 Then keikentikei -= keikentikei Mod 100 '2020/10/16追加処理
            If keikentikei > 99999 Then keikentikei -= keikentikei Mod 1000
            If keikentikei > 999999 Then keikentikei -= keikentikei Mod 10000
            saisyomaxexp(i) = keikentikei
        Next i
    End Sub

    '経験値計算
    Public Function 最大経験値取得(lv As Integer, saidaitoutatulv As Integer) As Integer
        ' Experience for one level. Above 100 it adds 50000 per extra level, e.g. level 102 =
        ' saisyomaxexp(100) + 100000.
        Dim saidaiexp As Integer
        If lv > 100 Then
            saidaiexp = saisyomaxexp(100) + ((lv - 100) * 50000)
        Else
            saidaiexp = saisyomaxexp(lv)
        End If
        ' Below the highest level already reached, the need is capped at 30000; everything is
        ' capped at 99990000.
        If lv < saidaitoutatulv AndAlso saidaiexp > 30000 Then saidaiexp = 30000
        If saidaiexp > 99990000 Then saidaiexp = 99990000
        Return saidaiexp
    End Function

    '才能限界までの獲得経験値取得
    Public Sub 才能限界までの経験値差取得(n As Integer)
        ' Subtracts the need of every level from the current one to one below the cap, e.g. level
        ' 1 with cap 3 subtracts 100 and 120. At or above the cap the result is 0.
        Dim x As Integer
        If charalv(n) < sainougenkai(n) Then
            For x = charalv(n) To sainougenkai(n) - 1
                expamari(n) -= 最大経験値取得(x, maxtoutatulv(n))
            Next
        Else
            expamari(n) = 0
        End If
    End Sub

    '経験値予測用フラグ読込
    Public Sub 経験値予測個別表示フラグ読込()
        Dim i As Integer
        For i = 0 To 94
            ' Flag i is bit (i Mod 32) of word i \ 32, e.g. flag 40 is bit 8 of word 1; words 0..2
            ' cover 0..94.
            expkobetuhyoujiflag(i) = CBool((expkobetuhyoujihozon(i \ 32) >> (i Mod 32)) And 1)
        Next
        ' Word 3 bits 0..9 give flags 100..109 for the remapped 100+n IDs.
        For i = 0 To 9
            expkobetuhyoujiflag(100 + i) = CBool((expkobetuhyoujihozon(3) >> i) And 1)
        Next

    End Sub

    'アイテム識別用フラグ読込
    Public Sub アイテム識別個別表示フラグ読込()
        Dim i As Integer
        For i = 0 To 155
            ' 156 bits from five words, each placed at the item ID given by
            ' Data.itemsikibetuflagindex. And binds tighter than Xor, so the bit is inverted: a
            ' cleared bit sets the flag and hides the item.
            itemsikibetukobetuhyoujiflag(Data.itemsikibetuflagindex(i \ 32)(i Mod 32)) = CBool((itemsikibetukobetuhyoujihozon(i \ 32) >> (i Mod 32)) And 1 Xor 1) 'And 1 Xor 1 2022/10/26
        Next
    End Sub

    Public Function 部屋マップ表示メイン(Optional 強制更新 As Integer = 0) As Integer
        Dim ii, kiaddress, jj, num As Integer
        Dim 扉一致 As Boolean
        Dim 扉タイル(3) As Integer
        ' Column and row offsets for up, right, down and left. 方向差分(pp, 0) moves the column and
        ' 方向差分(pp, 1) moves the row.
        Static 方向差分(,) As Integer = {{0, -1}, {1, 0}, {0, 1}, {-1, 0}}
        Try
            If messagenumber <> 0 Then Return 0
            If heyamaphyouji = True Then
                ' Skipped when nothing changed in this pass unless forced.
                If mapkousinzumi = False AndAlso 強制更新 = 0 Then Return 1 '更新されてない場合パス
                ' Repaints the grid and item list first when that option is on.
                If heyamapgenzaitiwakubyougayuusen = True Then
                    DataGridView1.Refresh()
                    If Form6 IsNot Nothing Then Form6.ListView1.Refresh()
                End If
                If IDとハンドル取得() = 0 Then
                    messagenumber = 45
                    Return 0
                End If
                If basex = 0 OrElse basey = 0 Then Call Basexy取得()
                '歩行中
                If itemsikibetu = False OrElse 強制更新 = 1 Then scene = AtoV(basey + 656)
                ' Any scene other than 147 leaves the last drawing unchanged.
                If scene <> 147 Then Return 1
                ' QD(0) is kept fresh by the position frame, so it is re-read only when that
                ' display is off or the call is forced.
                If genzaitihyouji = False OrElse 強制更新 = 1 Then
                    If genzaitiaddress <> 0 Then
                        intbuf = AtoV(genzaitiaddress)
                    Else
                        messagenumber = 41
                        Return 0
                    End If
                    If intbuf < 1 OrElse intbuf > 16 Then
                        messagenumber = 49
                        Return 0
                    End If
                    QD(0) = intbuf
                End If

                ' Chain to a 16-entry table indexed by the current cell, giving the room record
                ' ii.
                kiaddress = AtoV(basey + (225 + siyouversion) * 4)
                kiaddress = AtoV(AtoV(basex + kiaddress * 4))
                jj = AtoV(kiaddress + QD(0) * 4)
                ii = AtoV(AtoV(basex + jj * 4))
                ' Polls the room record's first word every 100 ms, up to 11 times, until it is
                ' non-zero.
                For num = 0 To 10
                    If AtoV(ii + 0) <> 0 Then Exit For
                    System.Threading.Thread.Sleep(100)
                Next
                ' Still zero: re-read the cell in case it changed and poll up to 41 more times
                ' before failing with code 47.
                If num > 10 Then
                    If genzaitiaddress <> 0 Then
                        intbuf = AtoV(genzaitiaddress)
                    Else
                        messagenumber = 41
                        Return 0
                    End If
                    If intbuf < 1 OrElse intbuf > 16 Then
                        messagenumber = 49
                        Return 0
                    End If
                    QD(0) = intbuf
                    jj = AtoV(kiaddress + QD(0) * 4)
                    ii = AtoV(AtoV(basex + jj * 4))
                    For num = 0 To 40
                        If AtoV(ii + 0) <> 0 Then Exit For
                        System.Threading.Thread.Sleep(100)
                    Next
                    If num > 40 Then
                        messagenumber = 47
                        Return 0
                    End If
                End If

                ' The room ID is the first word Mod 1000. A zero returns 0 without a code, so the
                ' timer stops polling without a message.
                mapid = AtoV(ii + 0) Mod 1000
                If mapid = 0 Then Return 0
                ' Linear search of Data.mapdata by its first element; no match is code 46.
                For num = 0 To UBound(Data.mapdata)
                    If Data.mapdata(num)(0) = mapid Then Exit For
                Next
                If num > UBound(Data.mapdata) Then
                    messagenumber = 46
                    Return 0
                End If
                mapdataindex = num
                ' Chain to the tile grid; tile (row, column) lives at kiaddress + (row*50 +
                ' column)*4.
                kiaddress = AtoV(basey + (602 + siyouversion) * 4)
                kiaddress = AtoV(AtoV(AtoV(basex + kiaddress * 4)))
                kiaddress = AtoV(AtoV(AtoV(basex + kiaddress * 4)))
                kiaddress = AtoV(AtoV(basex + kiaddress * 4))
                Dim i, j, k As Integer
                ' Grid coordinates of the current room, as in マップデータ作成.
                i = ((QD(0) - 1) Mod 4) * 2 + 1
                j = ((QD(0) - 1) \ 4) * 2 + 1
                ' Up to maxokimonosuu+1 tries at 100 ms waiting for the four door tiles to agree
                ' with the grid.
                For num = 0 To maxokimonosuu
                    For pp = 0 To 3
                        ' Door tile index from the room data pair for direction pp, offset by 8,
                        ' e.g. a pair of 5 and 10 gives (13*50) + 18 = 668.
                        k = ((Data.mapdata(mapdataindex)(2 + pp * 2) + 8) * 50) + Data.mapdata(mapdataindex)(3 + pp * 2) + 8
                        扉一致 = ReadProcessMemory(hProcess, kiaddress + k * 4, 扉タイル(pp), 4, read)
                        If 扉一致 = False Then Exit For
                        ' A passage (3) next to the room in that direction needs tile &HC9,
                        ' anything else must not be &HC9; any mismatch or failed read restarts the
                        ' wait.
                        If nijigenmap(0)(j + 方向差分(pp, 1), i + 方向差分(pp, 0)) = 3 Then
                            If 扉タイル(pp) <> &HC9 Then 扉一致 = False
                        Else
                            If 扉タイル(pp) = &HC9 Then 扉一致 = False
                        End If
                        If 扉一致 = False Then Exit For
                    Next
                    If 扉一致 = True Then Exit For
                    System.Threading.Thread.Sleep(100)
                Next
                If num > maxokimonosuu Then
                    messagenumber = 48
                    Return 0
                End If

                ' 34 rows of 34 tiles starting at row 8, column 8, each row filling okimonomap(jj,
                ' 0..33) in one 136-byte read.
                For jj = 0 To 33
                    ReadProcessMemory(hProcess, kiaddress + ((jj + 8) * 50 + 8) * 4, okimonomap(jj, 0), 136, read)
                Next
                Array.Clear(okimono, 0, okimono.Length)
                num = 0
                For jj = 0 To 33
                    For ii = 0 To 33
                        ' Collects non-zero tiles up to the 40 rows of okimono; later ones are
                        ' dropped.
                        If okimonomap(jj, ii) = 0 OrElse num > UBound(okimono) Then
                            Continue For
                        End If
                        okimono(num, 0) = okimonomap(jj, ii)
                        okimono(num, 1) = ii
                        ' Rows are flipped so the stored Y grows upward.
                        okimono(num, 2) = 33 - jj
                        num += 1
                    Next
                Next
                '部屋マップ表示画像描画
                If Form5.部屋マップ表示画像描画(Nothing) = 0 Then Return 0
                Form5.Show()
            Else
                If Form5 IsNot Nothing Then Form5.Close()
            End If
            Return 1

        Catch ex As OverflowException
            messagenumber = 42
            Return 0
        Catch ex As Exception
            messagenumber = 40
            Return 0
        End Try

    End Function

    Public Sub Basexy取得()
        ' basex is read from a fixed address plus 656, and basey by two reads starting at basex;
        ' failed reads leave 0, so callers call this again next time.
        basex = AtoV(AtoV(&H6F4528) + 656)
        basey = AtoV(AtoV(basex))
    End Sub

    'アイテム識別メイン関数
    Public Function アイテム識別メイン(Optional 強制更新 As Integer = 0) As Integer
        Try
            If messagenumber <> 0 Then Return 0
            If itemsikibetu = True Then
                ' In state 0 with no change and no force, there is nothing to do.
                If itemsikibetustatus = 0 AndAlso mapkousinzumi = False AndAlso 強制更新 = 0 Then Return 1
                If IDとハンドル取得() = 0 Then
                    messagenumber = 60
                    Return 0
                End If
                If basex = 0 OrElse basey = 0 Then Call Basexy取得()
                ' Read every call and kept in scene for the room map stage.
                scene = AtoV(basey + 656)
                ' Not in scene 147: the list is cleared once and the state returns to 0.
                If scene <> 147 Then
                    If itemsikibetustatus > 0 Then
                        If Form6 IsNot Nothing Then Form6.ListView1.Items.Clear()
                        itemsikibetustatus = 0
                    End If
                    Return 1
                End If
                ' QD(0) is refreshed here only when the position display does not keep it current,
                ' or when forced.
                If genzaitihyouji = False OrElse 強制更新 = 1 Then
                    If genzaitiaddress <> 0 Then
                        intbuf = AtoV(genzaitiaddress)
                    Else
                        messagenumber = 61
                        Return 0
                    End If
                    If intbuf < 1 OrElse intbuf > 16 Then
                        messagenumber = 62
                        Return 0
                    End If
                    QD(0) = intbuf
                End If
                ' State 0: gather and show the list when the current cell equals QD(3) or when
                ' forced, then move to 1 only if the cell matches.
                If itemsikibetustatus = 0 Then 'その部屋中一度しか実行せず
                    If QD(0) = QD(3) OrElse 強制更新 = 1 Then
                        Call クエストアイテムアドレス取得()
                        Call クエストアイテム表示()
                        If messagenumber <> 0 Then Return 0
                    End If
                    If QD(0) = QD(3) Then
                        itemsikibetustatus = 1
                    End If
                ElseIf itemsikibetustatus = 1 Then
                    ' State 1: leaving the cell returns to 0. With an empty slot recorded, the
                    ' list is shown again once that slot's kind reads 8, then the state moves to
                    ' 2.
                    If QD(0) <> QD(3) Then
                        itemsikibetustatus = 0
                        Return 1
                    End If
                    If akiaddress = 0 Then
                        Return 1
                    End If
                    If AtoV(akiaddress) = 8 Then
                        akiaddress = 0
                        Call クエストアイテム表示()
                        If messagenumber <> 0 Then Return 0
                        itemsikibetustatus = 2
                    End If
                Else
                    ' State 2: stays until the cell changes.
                    If QD(0) <> QD(3) Then
                        itemsikibetustatus = 0
                    End If
                End If
            Else
                If Form6 IsNot Nothing Then Form6.Close()
            End If
            Return 1
        Catch
            messagenumber = 63
            Return 0
        End Try
    End Function

    Public Sub クエストアイテムアドレス取得()
        Dim ii, jj, ss, itemlistaddress, itemaddress As Integer
        Dim itemkind As Integer
        Try
            ' Item count from basey+624, limited to 999; entries 1..ss+1 of the list at basey+608
            ' are walked.
            ss = AtoV(basey + 156 * 4)
            If ss >= 1000 Then ss = 999
            itemlistaddress = AtoV(basey + 608)
            itemlistaddress = AtoV(AtoV(basex + itemlistaddress * 4))

            Array.Clear(questitemaddress, 0, questitemaddress.Length)
            akiaddress = 0
            nextquestitemindex = 0
            For ii = 1 To ss + 1
                jj = AtoV(itemlistaddress + ii * 4)
                itemaddress = AtoV(AtoV(basex + jj * 4))
                itemkind = AtoV(itemaddress + 0)
                ' Kind 8 entries are kept; the first kind-0 entry is kept too and remembered in
                ' akiaddress. Collection stops at 15.
                If itemkind = &H8 Then 'クエストアイテムアドレス格納
                    questitemaddress(nextquestitemindex) = itemaddress
                    nextquestitemindex += 1
                    If nextquestitemindex >= 15 Then Exit For
                ElseIf itemkind = 0 AndAlso akiaddress = 0 Then '空き枠格納
                    akiaddress = itemaddress
                    questitemaddress(nextquestitemindex) = itemaddress
                    nextquestitemindex += 1
                    If nextquestitemindex >= 15 Then Exit For
                End If
            Next
        Catch
            messagenumber = 64
        End Try
    End Sub

    Public Sub クエストアイテム表示()
        Dim jj As Integer
        Dim ii, ss, zokuseiaddress As Integer
        Dim zokuseiindex As Integer
        Dim newlvitem(2) As ListViewItem
        Dim itemname(14) As String
        Try
            If messagenumber <> 0 Then Return
            jj = 0
            For ii = 0 To 14
                ' Walks the gathered addresses, skipping the empty slot, and writes names into
                ' consecutive itemname entries.
                If ii < nextquestitemindex AndAlso questitemaddress(ii) <> akiaddress Then
                    ' Item ID at offset 4 of the record; a set flag shows "-".
                    ss = AtoV(questitemaddress(ii) + 4)
                    If itemsikibetukobetuhyoujiflag(ss) = False Then
                        If itemsikibetuzokuseihihyouji = True Then
                            ' For these ID ranges with the hiding option on, attribute entries
                            ' 1..5 are searched for value 30; a match shows "-".
                            If (ss >= &H42 AndAlso ss <= &H9E) OrElse ss = &HAB OrElse ss = &HB2 Then
                                zokuseiaddress = AtoV(questitemaddress(ii) + 14 * 4) '属性
                                zokuseiaddress = AtoV(AtoV(basex + zokuseiaddress * 4))
                                zokuseiindex = 1
                                Do
                                    If AtoV(zokuseiaddress + zokuseiindex * 4) = 30 Then Exit Do
                                    zokuseiindex += 1
                                Loop While zokuseiindex <= 5
                                If zokuseiindex <= 5 Then
                                    itemname(jj) = "-"
                                    jj += 1
                                    Continue For
                                End If
                            End If
                        End If
                        itemname(jj) = Data.itemname(ss)
                    Else
                        itemname(jj) = "-"
                    End If
                    jj += 1
                End If
            Next
            With Form6.ListView1
                .BeginUpdate()
                ' Three rows of five columns from itemname(0..14); entries past the last gathered
                ' item stay Nothing.
                For ii = 0 To 2
                    ss = ii * 5
                    newlvitem(ii) = New ListViewItem(New String() {itemname(ss), itemname(ss + 1), itemname(ss + 2), itemname(ss + 3), itemname(ss + 4)})
                Next
                .Items.Clear()
                .Items.AddRange(newlvitem)
                .EndUpdate()
            End With

        Catch
            messagenumber = 65
        End Try
    End Sub

End Class
