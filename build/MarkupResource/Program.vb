''' <summary>
''' Build step of App.vbproj: writes the page's markup file into a .res file as the Win32 resource that the
''' page class reads its literals from (type 0xEBB, ID 101), after the empty entry a .res file opens with.
''' Usage: MarkupResource markup-file res-file
''' </summary>
Module Program
    Sub Main(args As String())
        Dim data As Byte() = IO.File.ReadAllBytes(args(0))
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(args(1))))
        Using w As New IO.BinaryWriter(IO.File.Create(args(1)))
            For Each entry As Integer() In {New Integer() {0, 0, 0}, New Integer() {data.Length, &HEBB, 101}}
                ' DataSize, HeaderSize, type and name as numeric IDs, DataVersion, MemoryFlags, LanguageId, Version, Characteristics
                w.Write(entry(0)) : w.Write(32)
                w.Write(&HFFFFUS) : w.Write(CUShort(entry(1))) : w.Write(&HFFFFUS) : w.Write(CUShort(entry(2)))
                w.Write(0) : w.Write(0US) : w.Write(0US) : w.Write(0) : w.Write(0)
            Next
            w.Write(data)
            w.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
        End Using
    End Sub
End Module
