' Stand-in for the ADODB Stream of Microsoft ActiveX Data Objects (COM), which this machine does
' not have: only the members that the program calls, over a MemoryStream.
Imports System.IO
Imports System.Text

Namespace ADODB

    Public Enum StreamTypeEnum
        adTypeBinary = 1
        adTypeText = 2
    End Enum

    Public Enum StreamWriteEnum
        adWriteChar = 0
        adWriteLine = 1
    End Enum

    Public Enum SaveOptionsEnum
        adSaveCreateOverWrite = 2
    End Enum

    Public Class Stream
        Private Buffer As MemoryStream

        Public Property Type As StreamTypeEnum = StreamTypeEnum.adTypeText
        Public Property Charset As String = "Unicode"

        Public Sub Open()
            Buffer = New MemoryStream()
        End Sub

        Public Sub Close()
            Buffer = Nothing
        End Sub

        Public Property Position As Integer
            Get
                Return CInt(Buffer.Position)
            End Get
            Set(value As Integer)
                Buffer.Position = value
            End Set
        End Property

        ''' <summary>
        ''' Text is encoded in Charset; the first text written starts with that charset's byte order
        ''' mark, if it has one (UTF-8 has three bytes, Shift_JIS none).
        ''' </summary>
        Public Sub WriteText(Data As String, Options As StreamWriteEnum)
            Dim Enc As Encoding = Encoding.GetEncoding(Charset)
            If Buffer.Length = 0 Then
                Dim Preamble = Enc.GetPreamble()
                Buffer.Write(Preamble, 0, Preamble.Length)
            End If
            If Options = StreamWriteEnum.adWriteLine Then Data &= vbCrLf
            Dim Bytes = Enc.GetBytes(Data)
            Buffer.Write(Bytes, 0, Bytes.Length)
        End Sub

        ''' <summary>
        ''' Reads bytes from Position on; -1 reads all that is left.
        ''' </summary>
        Public Function Read(NumBytes As Integer) As Object
            If NumBytes < 0 Then NumBytes = CInt(Buffer.Length - Buffer.Position)
            Dim Bytes(NumBytes - 1) As Byte
            Buffer.Read(Bytes, 0, NumBytes)
            Return Bytes
        End Function

        Public Sub SaveToFile(FileName As String, Options As SaveOptionsEnum)
            File.WriteAllBytes(FileName, Buffer.ToArray())
        End Sub
    End Class

End Namespace
