'Data: the room outlines, the item names and the item display flag order that Form1 and Form5 read.
'The game's own outlines and names are not to be had here: plain shapes and placeholders that show the id stand in.
Public Module Data
    'One entry a drawing step: word 0 map id; word 1 flags (1 last entry of the room, 2 and 4 fills, 8 open line,
    '16 first step across); words 2 to 9 the door tile (row, column) for up, right, down and left; words 10 and 11
    'the start cell; then the steps. Row 0 of the room's block is drawn at the bottom, so the up door stands in row 33.
    Public ReadOnly mapdata()() As Integer = {
        New Integer() {101, 2 Or 16, 33, 16, 16, 33, 0, 16, 16, 0, 1, 1, 32, 32, -32},
        New Integer() {101, 1 Or 4 Or 16, 33, 16, 16, 33, 0, 16, 16, 0, 13, 13, 8, 8, -8},
        New Integer() {407, 1 Or 2 Or 16, 33, 16, 16, 33, 0, 16, 16, 0, 0, 0, 24, 24, -24},
        New Integer() {408, 2 Or 16, 33, 16, 16, 33, 0, 16, 16, 0, 0, 0, 25, 24, -25},
        New Integer() {408, 1 Or 8, 33, 16, 16, 33, 0, 16, 16, 0, 12, 0, 24}}

    'Indexed by item id 0 to 343.
    Public ReadOnly itemname() As String = Enumerable.Range(0, 344).Select(Function(id) "アイテム" & id).ToArray()

    'Bit b of display word w stands for item w × 32 + b.
    Public ReadOnly itemsikibetuflagindex()() As Integer = Enumerable.Range(0, 5).Select(Function(w) Enumerable.Range(w * 32, 32).ToArray()).ToArray()
End Module
