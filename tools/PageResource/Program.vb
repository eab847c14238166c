Imports System.IO

' Writes a markup file as the Win32 resource (.res) of type 0xEBB, name 101: the string
' resource that a precompiled page reads with ReadStringResource.
' Usage: PageResource <markup file> <.res file>
Module Program
    Sub Main(args As String())
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(args(1))))
        Using writer As New BinaryWriter(File.Create(args(1)))
            WriteEntry(writer, 0, 0, 0, New Byte() {})
            WriteEntry(writer, &HEBB, 101, &H30, File.ReadAllBytes(args(0)))
        End Using
    End Sub

    Private Sub WriteEntry(writer As BinaryWriter, typeId As UShort, nameId As UShort, memoryFlags As UShort, data As Byte())
        writer.Write(CUInt(data.Length))
        writer.Write(32UI)
        writer.Write(&HFFFFUS)
        writer.Write(typeId)
        writer.Write(&HFFFFUS)
        writer.Write(nameId)
        writer.Write(0UI)
        writer.Write(memoryFlags)
        writer.Write(0US)
        writer.Write(0UI)
        writer.Write(0UI)
        writer.Write(data)
        writer.Write(New Byte(2) {}, 0, (4 - data.Length Mod 4) Mod 4)
    End Sub
End Module
