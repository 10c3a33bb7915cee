Imports System.IO

'Build tool: writes a text file's bytes as a Win32 .res file holding one resource of type 0xEBB and name 101,
'the string resource that an ASP.NET compiled page reads (ReadStringResource).
Module Program
    Sub Main(ByVal args As String())
        Dim data As Byte() = File.ReadAllBytes(args(0))
        Using w As New BinaryWriter(File.Create(args(1)))
            For Each entry As Integer() In {New Integer() {0, 0, 0}, New Integer() {data.Length, &HEBB, 101}}
                w.Write(entry(0)) : w.Write(32) : w.Write(&HFFFFS) : w.Write(CShort(entry(1))) : w.Write(&HFFFFS) : w.Write(CShort(entry(2)))
                w.Write(0) : w.Write(0S) : w.Write(0S) : w.Write(0) : w.Write(0)
            Next
            w.Write(data)
            w.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
        End Using
    End Sub
End Module
