'Stand-in for the game whose memory Form1 reads (see game-layout.md in the shared notes). Started on a plain
'text state file, it lays that state out in its own memory at the addresses Form1 reads, lays it out again
'whenever the file changes, and stays up until it is ended. The file, a line each (# starts a comment):
'  version v | scene n | room r | world w | floor number factor | expbonus n | double n | swap n | boss 0/1
'  map w0 .. w9                 the floor map record; copy HEXADDRESS w0 .. w9: a further copy of a record, at an
'                               address in the stand-in's block, 600000 to 8FFFFF (objects take the start of it)
'  partyA s1 .. s5 | partyB b1 .. b5
'  chara slot id state level talent exp highest equip1 equip2 fullname shortname
'  skill slot id value          a skill of the character in that slot
'  roommap room mapid | tile row column value (in the room's 34 × 34 block) | item kind id [a1 .. a5]
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Module Program
    Declare Function mmap Lib "libc" (addr As IntPtr, length As IntPtr, prot As Integer, flags As Integer, fd As Integer, offset As IntPtr) As IntPtr

    Const Block As Integer = &H600000, BlockSize As Integer = &H300000
    Const EntryWord As Integer = &H6F4528
    Const Table As Integer = Block + &H1000 'the slot of handle h at Table + h * 4
    Const Cells As Integer = Block + &H5000 'the cell of handle h at Cells + h * 4
    Const Objects As Integer = Block + &H9000
    Const RoomTableHandle As Integer = 2066

    Dim image(BlockSize \ 4 - 1) As Integer 'the block as the state file makes it
    Dim written(BlockSize \ 4 - 1) As Integer 'the block as it stands in memory
    Dim nextAddress, nextHandle As Integer

    Function Main(args As String()) As Integer
        If mmap(New IntPtr(Block), New IntPtr(BlockSize), 3, &H100022, -1, IntPtr.Zero) <> New IntPtr(Block) Then
            Console.Error.WriteLine("the block at &H600000 could not be mapped")
            Return 1
        End If
        Dim lastText As String = Nothing
        Do
            Try
                Dim text = File.ReadAllText(args(0))
                If text <> lastText Then
                    lastText = text
                    Layout(text.Split({vbLf}, StringSplitOptions.None))
                    WriteChanges()
                    Console.WriteLine("laid out")
                End If
            Catch ex As IOException
            End Try
            Thread.Sleep(50)
        Loop
    End Function

    Sub Put(address As Integer, value As Integer)
        image((address - Block) \ 4) = value
    End Sub

    Sub PutWords(address As Integer, words As Integer())
        For i = 0 To words.Length - 1
            Put(address + i * 4, words(i))
        Next
    End Sub

    'A new object of size bytes: its handle, with its address in address.
    Function NewObject(size As Integer, ByRef address As Integer, Optional handle As Integer = -1) As Integer
        If handle < 0 Then
            handle = nextHandle
            nextHandle += 1
            If nextHandle = 2060 Then nextHandle = 2067
        End If
        address = nextAddress
        nextAddress += ((size + 15) \ 16) * 16
        Put(Table + handle * 4, Cells + handle * 4)
        Put(Cells + handle * 4, address)
        Return handle
    End Function

    Function NewName(name As String) As Integer
        Dim bytes = Text.Encoding.GetEncoding(932).GetBytes(name)
        Dim address As Integer
        Dim handle = NewObject(bytes.Length + 24, address)
        For i = 0 To bytes.Length - 1
            image((address - Block) \ 4 + i \ 4) = image((address - Block) \ 4 + i \ 4) Or (CInt(bytes(i)) << (8 * (i Mod 4)))
        Next
        Return handle
    End Function

    Sub Layout(lines As String())
        Array.Clear(image, 0, image.Length)
        nextAddress = Objects
        nextHandle = 1
        Dim rows = lines.Select(Function(l) l.Split("#"c)(0).Split({" "c, vbTab(0), vbCr(0)}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(r) r.Length > 0).ToList()
        Dim one = Function(key As String) As Integer
                      Dim row = rows.FirstOrDefault(Function(r) r(0) = key)
                      Return If(row Is Nothing, 0, CInt(row(1)))
                  End Function
        Dim all = Function(key As String) rows.Where(Function(r) r(0) = key).ToList()
        Dim numbers = Function(row As String(), first As Integer) row.Skip(first).Select(Function(s) CInt(s)).ToArray()
        Dim v = one("version")

        'The game record and the floor map come first, so they keep their addresses from one layout to the next.
        Dim g, mapObject, address As Integer
        NewObject(4096, g, 0)
        Put(EntryWord, Block)
        Put(Block + 656, Table)
        Dim field = Sub(index As Integer, value As Integer) Put(g + (index + v) * 4, value)
        field(263, NewObject(48, mapObject))
        Dim map = all("map")
        If map.Count > 0 Then PutWords(mapObject + 4, numbers(map(0), 1))
        For Each row In all("copy")
            PutWords(Convert.ToInt32(row(1), 16), numbers(row, 2))
        Next

        'The run that the full scan looks for, then the current room.
        Dim run = {2060, 2061, 2062, 0, 2063, 2064, 2065, RoomTableHandle, 0, one("room")}
        For i = 0 To 9
            field(218 + i, run(i))
        Next
        Put(g + 656, one("scene"))
        Put(g + 736, one("world"))
        If v <> 0 Then Put(g + 740, one("double"))
        field(268, one("expbonus"))
        field(479, one("swap"))
        If one("boss") <> 0 Then
            field(355, 1)
            field(357, 2)
        End If
        Dim floorRow = all("floor")
        Put(g + 628, NewObject(1068, address))
        If floorRow.Count > 0 Then
            Put(address + 896, CInt(floorRow(0)(1)))
            Put(address + 1064, CInt(floorRow(0)(2)))
        End If
        For Each party In {"partyA", "partyB"}
            field(If(party = "partyA", 194, 196), NewObject(24, address))
            Dim row = all(party)
            If row.Count > 0 Then PutWords(address + 4, numbers(row(0), 1))
        Next

        'Rooms: the room table, handle 2066, holds each room's handle; the room's word 0 is its map id.
        Dim roomTable As Integer
        NewObject(17 * 4, roomTable, RoomTableHandle)
        For Each row In all("roommap")
            Put(roomTable + CInt(row(1)) * 4, NewObject(4, address))
            Put(address, CInt(row(2)))
        Next
        'The loaded room's tile grid, three handles deep.
        Dim h1, h2, grid As Integer
        field(602, NewObject(4, h1))
        Put(h1, NewObject(4, h2))
        Put(h2, NewObject(50 * 50 * 4, grid))
        For Each row In all("tile")
            Put(grid + ((CInt(row(1)) + 8) * 50 + CInt(row(2)) + 8) * 4, CInt(row(3)))
        Next

        'Items: list slot n = 1, 2, … in file order; the count word reads them as 1 to count + 1.
        Dim items = all("item")
        Dim itemList As Integer
        Put(g + 608, NewObject((items.Count + 2) * 4, itemList))
        Put(g + 624, items.Count - 1)
        For n = 1 To items.Count
            Dim words = numbers(items(n - 1), 1)
            Dim item, attributes As Integer
            Put(itemList + n * 4, NewObject(60, item))
            Put(item, words(0))
            Put(item + 4, words(1))
            Put(item + 56, NewObject(24, attributes))
            PutWords(attributes + 4, words.Skip(2).ToArray())
        Next

        'Characters: list slot s holds the handle of the character in slot s; slots 20 to maxC are read.
        Dim charas = all("chara")
        Dim maxC = If(charas.Count = 0, 20, charas.Max(Function(r) CInt(r(1))))
        Dim charaList As Integer
        Put(g + 604, NewObject((maxC + 1) * 4, charaList))
        Put(g + 620, maxC)
        For Each row In charas
            Dim words = numbers(row.Take(10).ToArray(), 1)
            Dim c, classObject, skillList As Integer
            Put(charaList + words(0) * 4, NewObject(200, c))
            Put(c, words(1))
            Put(c + 4, words(2))
            Put(c + 44, words(3))
            Put(c + 48, words(4))
            Put(c + 52, words(5))
            Put(c + 192, NewObject(132, classObject))
            Put(classObject + 128, words(6))
            Put(c + 152, words(7))
            Put(c + 156, words(8))
            Put(c + 16, NewName(row(10)))
            Put(c + 20, NewName(row(11)))
            Put(c + 176, NewObject(21 * 4, skillList))
            Dim k = 1
            For Each skill In all("skill").Where(Function(r) CInt(r(1)) = words(0))
                Dim s As Integer
                Put(skillList + k * 4, NewObject(12, s))
                Put(s, CInt(skill(2)))
                Put(s + 8, CInt(skill(3)))
                k += 1
            Next
        Next
    End Sub

    'Writes the words that differ, one at a time, so a reader never sees a half-written word.
    Sub WriteChanges()
        For i = 0 To image.Length - 1
            If image(i) <> written(i) Then
                Marshal.WriteInt32(New IntPtr(Block + i * 4), image(i))
                written(i) = image(i)
            End If
        Next
    End Sub
End Module
