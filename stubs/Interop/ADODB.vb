' Stand-in for ADODB, a COM library that can't be had here: only the Stream members that
' FromExchageToSP uses, reading a file's bytes.
Imports System.IO

Namespace ADODB

    Public Enum StreamTypeEnum
        adTypeBinary = 1
        adTypeText = 2
    End Enum

    Public Class Stream
        Private bData As Byte()

        Public Property Type() As StreamTypeEnum = StreamTypeEnum.adTypeText

        Public Sub Open()
        End Sub

        Public Sub LoadFromFile(ByVal FileName As String)
            bData = File.ReadAllBytes(FileName)
        End Sub

        Public Function Read() As Byte()
            Return bData
        End Function

        Public Sub Close()
            bData = Nothing
        End Sub
    End Class

End Namespace
