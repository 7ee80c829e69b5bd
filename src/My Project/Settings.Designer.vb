'------------------------------------------------------------------------------
' My.Settings: every setting that Form1, Form4, Form5 and Form6 read or write, with its default.
'------------------------------------------------------------------------------

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'Mono's settings provider writes a setting that still holds its default as an empty value, which reads back
        'as an empty colour or font at the next start: so every setting is set to its own value before it is saved.
        Public Overrides Sub Save()
            For Each setting As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(setting.Name) = Me(setting.Name)
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property 色部屋マップ表示EXPボーナス() As Color
            Get
                Return CType(Me("色部屋マップ表示EXPボーナス"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示EXPボーナス") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DarkGoldenrod")> _
        Public Property 色部屋マップ表示お金() As Color
            Get
                Return CType(Me("色部屋マップ表示お金"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示お金") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DeepSkyBlue")> _
        Public Property 色スタート地点() As Color
            Get
                Return CType(Me("色スタート地点"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色スタート地点") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Tomato")> _
        Public Property 色ゴール地点() As Color
            Get
                Return CType(Me("色ゴール地点"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色ゴール地点") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Orange")> _
        Public Property 色がっつりエリア() As Color
            Get
                Return CType(Me("色がっつりエリア"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色がっつりエリア") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MediumPurple")> _
        Public Property 色ぽっくりエリア() As Color
            Get
                Return CType(Me("色ぽっくりエリア"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色ぽっくりエリア") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("HotPink")> _
        Public Property 色幸福きゃんきゃん() As Color
            Get
                Return CType(Me("色幸福きゃんきゃん"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色幸福きゃんきゃん") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Gold")> _
        Public Property 色冒険功績() As Color
            Get
                Return CType(Me("色冒険功績"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色冒険功績") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("LightCyan")> _
        Public Property 色白地図() As Color
            Get
                Return CType(Me("色白地図"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色白地図") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Aquamarine")> _
        Public Property 色回復の泉() As Color
            Get
                Return CType(Me("色回復の泉"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色回復の泉") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("LightGreen")> _
        Public Property 色脱出装置() As Color
            Get
                Return CType(Me("色脱出装置"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色脱出装置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
        Public Property 色現在地() As Color
            Get
                Return CType(Me("色現在地"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色現在地") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property 色部屋() As Color
            Get
                Return CType(Me("色部屋"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property 色通路() As Color
            Get
                Return CType(Me("色通路"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色通路") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DimGray")> _
        Public Property 色下地() As Color
            Get
                Return CType(Me("色下地"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色下地") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DimGray")> _
        Public Property 色壁() As Color
            Get
                Return CType(Me("色壁"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色壁") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property 色柱() As Color
            Get
                Return CType(Me("色柱"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色柱") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property 色グリッド() As Color
            Get
                Return CType(Me("色グリッド"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色グリッド") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property 色文字() As Color
            Get
                Return CType(Me("色文字"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色文字") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DarkCyan")> _
        Public Property 色部屋マップ表示転移() As Color
            Get
                Return CType(Me("色部屋マップ表示転移"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示転移") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
        Public Property 色部屋マップ表示赤トゲ() As Color
            Get
                Return CType(Me("色部屋マップ表示赤トゲ"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示赤トゲ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DeepPink")> _
        Public Property 色部屋マップ表示幸福きゃんきゃん() As Color
            Get
                Return CType(Me("色部屋マップ表示幸福きゃんきゃん"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示幸福きゃんきゃん") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DarkOrange")> _
        Public Property 色部屋マップ表示冒険功績() As Color
            Get
                Return CType(Me("色部屋マップ表示冒険功績"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示冒険功績") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Purple")> _
        Public Property 色部屋マップ表示罠() As Color
            Get
                Return CType(Me("色部屋マップ表示罠"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示罠") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Crimson")> _
        Public Property 色部屋マップ表示赤宝箱() As Color
            Get
                Return CType(Me("色部屋マップ表示赤宝箱"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示赤宝箱") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Green")> _
        Public Property 色部屋マップ表示緑宝箱() As Color
            Get
                Return CType(Me("色部屋マップ表示緑宝箱"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示緑宝箱") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property 色部屋マップ表示その他() As Color
            Get
                Return CType(Me("色部屋マップ表示その他"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示その他") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property 色部屋マップ表示床() As Color
            Get
                Return CType(Me("色部屋マップ表示床"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示床") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property 色部屋マップ表示枠線() As Color
            Get
                Return CType(Me("色部屋マップ表示枠線"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示枠線") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Gray")> _
        Public Property 色部屋マップ表示内壁等() As Color
            Get
                Return CType(Me("色部屋マップ表示内壁等"), Color)
            End Get
            Set(ByVal value As Color)
                Me("色部屋マップ表示内壁等") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("E")> _
        Public Property 文字部屋マップ表示EXPボーナス() As String
            Get
                Return CType(Me("文字部屋マップ表示EXPボーナス"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示EXPボーナス") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("金")> _
        Public Property 文字部屋マップ表示お金() As String
            Get
                Return CType(Me("文字部屋マップ表示お金"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示お金") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("S")> _
        Public Property 文字スタート地点() As String
            Get
                Return CType(Me("文字スタート地点"), String)
            End Get
            Set(ByVal value As String)
                Me("文字スタート地点") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("G")> _
        Public Property 文字ゴール地点() As String
            Get
                Return CType(Me("文字ゴール地点"), String)
            End Get
            Set(ByVal value As String)
                Me("文字ゴール地点") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("が")> _
        Public Property 文字がっつりエリア() As String
            Get
                Return CType(Me("文字がっつりエリア"), String)
            End Get
            Set(ByVal value As String)
                Me("文字がっつりエリア") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("ぽ")> _
        Public Property 文字ぽっくりエリア() As String
            Get
                Return CType(Me("文字ぽっくりエリア"), String)
            End Get
            Set(ByVal value As String)
                Me("文字ぽっくりエリア") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("幸")> _
        Public Property 文字幸福きゃんきゃん() As String
            Get
                Return CType(Me("文字幸福きゃんきゃん"), String)
            End Get
            Set(ByVal value As String)
                Me("文字幸福きゃんきゃん") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("冒")> _
        Public Property 文字冒険功績() As String
            Get
                Return CType(Me("文字冒険功績"), String)
            End Get
            Set(ByVal value As String)
                Me("文字冒険功績") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("白")> _
        Public Property 文字白地図() As String
            Get
                Return CType(Me("文字白地図"), String)
            End Get
            Set(ByVal value As String)
                Me("文字白地図") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("泉")> _
        Public Property 文字回復の泉() As String
            Get
                Return CType(Me("文字回復の泉"), String)
            End Get
            Set(ByVal value As String)
                Me("文字回復の泉") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("脱")> _
        Public Property 文字脱出装置() As String
            Get
                Return CType(Me("文字脱出装置"), String)
            End Get
            Set(ByVal value As String)
                Me("文字脱出装置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("転")> _
        Public Property 文字部屋マップ表示転移() As String
            Get
                Return CType(Me("文字部屋マップ表示転移"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示転移") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("棘")> _
        Public Property 文字部屋マップ表示赤トゲ() As String
            Get
                Return CType(Me("文字部屋マップ表示赤トゲ"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示赤トゲ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("幸")> _
        Public Property 文字部屋マップ表示幸福きゃんきゃん() As String
            Get
                Return CType(Me("文字部屋マップ表示幸福きゃんきゃん"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示幸福きゃんきゃん") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("冒")> _
        Public Property 文字部屋マップ表示冒険功績() As String
            Get
                Return CType(Me("文字部屋マップ表示冒険功績"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示冒険功績") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("罠")> _
        Public Property 文字部屋マップ表示罠() As String
            Get
                Return CType(Me("文字部屋マップ表示罠"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示罠") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("赤")> _
        Public Property 文字部屋マップ表示赤宝箱() As String
            Get
                Return CType(Me("文字部屋マップ表示赤宝箱"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示赤宝箱") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("緑")> _
        Public Property 文字部屋マップ表示緑宝箱() As String
            Get
                Return CType(Me("文字部屋マップ表示緑宝箱"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示緑宝箱") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("他")> _
        Public Property 文字部屋マップ表示その他() As String
            Get
                Return CType(Me("文字部屋マップ表示その他"), String)
            End Get
            Set(ByVal value As String)
                Me("文字部屋マップ表示その他") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測経験値書式() As String
            Get
                Return CType(Me("経験値予測経験値書式"), String)
            End Get
            Set(ByVal value As String)
                Me("経験値予測経験値書式") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property メッセージ通常表示() As Boolean
            Get
                Return CType(Me("メッセージ通常表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("メッセージ通常表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property メッセージエラー表示() As Boolean
            Get
                Return CType(Me("メッセージエラー表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("メッセージエラー表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property 現在地表示() As Boolean
            Get
                Return CType(Me("現在地表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("現在地表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property マップ二系統検索() As Boolean
            Get
                Return CType(Me("マップ二系統検索"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("マップ二系統検索") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property 経験値予測() As Boolean
            Get
                Return CType(Me("経験値予測"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("経験値予測") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 経験値予測列幅自動調整() As Boolean
            Get
                Return CType(Me("経験値予測列幅自動調整"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("経験値予測列幅自動調整") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 経験値予測短縮名表示() As Boolean
            Get
                Return CType(Me("経験値予測短縮名表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("経験値予測短縮名表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property 部屋マップ表示() As Boolean
            Get
                Return CType(Me("部屋マップ表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("部屋マップ表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 部屋マップ表示他画像描画優先() As Boolean
            Get
                Return CType(Me("部屋マップ表示他画像描画優先"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("部屋マップ表示他画像描画優先") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ウィンドウサイズ自動調整() As Boolean
            Get
                Return CType(Me("ウィンドウサイズ自動調整"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ウィンドウサイズ自動調整") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property アイテム識別() As Boolean
            Get
                Return CType(Me("アイテム識別"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("アイテム識別") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property アイテム識別属性武器非表示() As Boolean
            Get
                Return CType(Me("アイテム識別属性武器非表示"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("アイテム識別属性武器非表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1000")> _
        Public Property 読込間隔() As Integer
            Get
                Return CType(Me("読込間隔"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("読込間隔") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("15")> _
        Public Property マップ表マージン() As Integer
            Get
                Return CType(Me("マップ表マージン"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("マップ表マージン") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property マップ部屋の長さ() As Integer
            Get
                Return CType(Me("マップ部屋の長さ"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("マップ部屋の長さ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("9")> _
        Public Property マップ通路の長さ() As Integer
            Get
                Return CType(Me("マップ通路の長さ"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("マップ通路の長さ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 使用バージョン() As Integer
            Get
                Return CType(Me("使用バージョン"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("使用バージョン") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property 経験値予測基準上() As Integer
            Get
                Return CType(Me("経験値予測基準上"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測基準上") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property 経験値予測基準下() As Integer
            Get
                Return CType(Me("経験値予測基準下"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測基準下") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("12")> _
        Public Property 経験値予測表マージン() As Integer
            Get
                Return CType(Me("経験値予測表マージン"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測表マージン") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測LV制限() As Integer
            Get
                Return CType(Me("経験値予測LV制限"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測LV制限") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測個別表示A() As Integer
            Get
                Return CType(Me("経験値予測個別表示A"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測個別表示A") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測個別表示B() As Integer
            Get
                Return CType(Me("経験値予測個別表示B"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測個別表示B") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測個別表示C() As Integer
            Get
                Return CType(Me("経験値予測個別表示C"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測個別表示C") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測個別表示D() As Integer
            Get
                Return CType(Me("経験値予測個別表示D"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測個別表示D") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 経験値予測通常時表示() As Integer
            Get
                Return CType(Me("経験値予測通常時表示"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("経験値予測通常時表示") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("6")> _
        Public Property 部屋マップ表示グリッドサイズ() As Integer
            Get
                Return CType(Me("部屋マップ表示グリッドサイズ"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("部屋マップ表示グリッドサイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property 部屋マップ表示画像マージン() As Integer
            Get
                Return CType(Me("部屋マップ表示画像マージン"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("部屋マップ表示画像マージン") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 部屋マップ表示文字位置補正X() As Integer
            Get
                Return CType(Me("部屋マップ表示文字位置補正X"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("部屋マップ表示文字位置補正X") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property 部屋マップ表示文字位置補正Y() As Integer
            Get
                Return CType(Me("部屋マップ表示文字位置補正Y"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("部屋マップ表示文字位置補正Y") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property アイテム識別表マージン() As Integer
            Get
                Return CType(Me("アイテム識別表マージン"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別表マージン") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-1")> _
        Public Property アイテム識別個別表示A() As Integer
            Get
                Return CType(Me("アイテム識別個別表示A"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別個別表示A") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-1")> _
        Public Property アイテム識別個別表示B() As Integer
            Get
                Return CType(Me("アイテム識別個別表示B"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別個別表示B") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-1")> _
        Public Property アイテム識別個別表示C() As Integer
            Get
                Return CType(Me("アイテム識別個別表示C"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別個別表示C") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-1")> _
        Public Property アイテム識別個別表示D() As Integer
            Get
                Return CType(Me("アイテム識別個別表示D"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別個別表示D") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-1")> _
        Public Property アイテム識別個別表示E() As Integer
            Get
                Return CType(Me("アイテム識別個別表示E"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別個別表示E") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("104")> _
        Public Property アイテム識別列の幅() As Integer
            Get
                Return CType(Me("アイテム識別列の幅"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("アイテム識別列の幅") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MS UI Gothic, 9pt")> _
        Public Property マップフォント() As Global.System.Drawing.Font
            Get
                Return CType(Me("マップフォント"), Global.System.Drawing.Font)
            End Get
            Set(ByVal value As Global.System.Drawing.Font)
                Me("マップフォント") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MS UI Gothic, 9pt")> _
        Public Property 経験値予測フォント() As Global.System.Drawing.Font
            Get
                Return CType(Me("経験値予測フォント"), Global.System.Drawing.Font)
            End Get
            Set(ByVal value As Global.System.Drawing.Font)
                Me("経験値予測フォント") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MS UI Gothic, 6pt")> _
        Public Property 部屋マップ表示フォント() As Global.System.Drawing.Font
            Get
                Return CType(Me("部屋マップ表示フォント"), Global.System.Drawing.Font)
            End Get
            Set(ByVal value As Global.System.Drawing.Font)
                Me("部屋マップ表示フォント") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MS UI Gothic, 9pt")> _
        Public Property アイテム識別フォント() As Global.System.Drawing.Font
            Get
                Return CType(Me("アイテム識別フォント"), Global.System.Drawing.Font)
            End Get
            Set(ByVal value As Global.System.Drawing.Font)
                Me("アイテム識別フォント") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("207, 259")> _
        Public Property 経験値予測表サイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("経験値予測表サイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("経験値予測表サイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("524, 52")> _
        Public Property アイテム識別表サイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("アイテム識別表サイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("アイテム識別表サイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("214, 312")> _
        Public Property 前回ウィンドウサイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("前回ウィンドウサイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("前回ウィンドウサイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("247, 351")> _
        Public Property 経験値予測前回ウィンドウサイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("経験値予測前回ウィンドウサイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("経験値予測前回ウィンドウサイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("248, 267")> _
        Public Property 部屋マップ表示前回ウィンドウサイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("部屋マップ表示前回ウィンドウサイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("部屋マップ表示前回ウィンドウサイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("550, 123")> _
        Public Property アイテム識別前回ウィンドウサイズ() As Global.System.Drawing.Size
            Get
                Return CType(Me("アイテム識別前回ウィンドウサイズ"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("アイテム識別前回ウィンドウサイズ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 起動位置() As Global.System.Drawing.Point
            Get
                Return CType(Me("起動位置"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("起動位置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("220, 0")> _
        Public Property 経験値予測起動位置() As Global.System.Drawing.Point
            Get
                Return CType(Me("経験値予測起動位置"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("経験値予測起動位置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("470, 0")> _
        Public Property 部屋マップ表示起動位置() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示起動位置"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示起動位置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("720, 0")> _
        Public Property アイテム識別起動位置() As Global.System.Drawing.Point
            Get
                Return CType(Me("アイテム識別起動位置"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("アイテム識別起動位置") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整407上() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整407上"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整407上") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整407右() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整407右"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整407右") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整407左() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整407左"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整407左") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整408上() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整408上"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整408上") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整408右() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整408右"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整408右") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property 部屋マップ表示傾き調整408左() As Global.System.Drawing.Point
            Get
                Return CType(Me("部屋マップ表示傾き調整408左"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("部屋マップ表示傾き調整408左") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.maruguri2.My.MySettings
            Get
                Return Global.maruguri2.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
