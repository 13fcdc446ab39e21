Imports System.IO

' Writes a .res file that holds one resource of type 101, name 101, language 0:
' the bytes of the text file. Usage: StringResource <text file> <res file>
Module Program

    Sub Main(args As String())
        Dim data As Byte() = File.ReadAllBytes(args(0))
        Using writer As New BinaryWriter(File.Create(args(1)))
            WriteEntry(writer, 0, 0, New Byte() {})
            WriteEntry(writer, 101, 101, data)
        End Using
    End Sub

    Private Sub WriteEntry(writer As BinaryWriter, resourceType As UShort, resourceName As UShort, data As Byte())
        writer.Write(data.Length)
        writer.Write(32)
        writer.Write(&HFFFFUS) : writer.Write(resourceType)
        writer.Write(&HFFFFUS) : writer.Write(resourceName)
        writer.Write(0)
        writer.Write(CUShort(If(data.Length = 0, 0, &H30)))
        writer.Write(0US)
        writer.Write(0)
        writer.Write(0)
        writer.Write(data)
        writer.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
    End Sub

End Module
