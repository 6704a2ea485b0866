' Stand-in for SBIGImage of the camera maker's library Aplegen.CameraLib, which cannot be had here.
' It reads and writes the uncompressed SBIG files that these programs write themselves: lines
' "Key = Value" ending with "End", padded to 2048 bytes, then Height × Width little-endian 16-bit
' pixels, row by row.
Imports System.IO

Public Class SBIGImage
    Public Height As Integer = 486
    Public Width As Integer = 648
    Public Background, Range As UInteger
    ''' <summary>
    ''' One row-major array, Width pixels to a row. A new image holds a 648 × 486 frame of zeros.
    ''' </summary>
    Public PixelData(648 * 486 - 1) As UShort

    ''' <summary>
    ''' Takes Height, Width, Background and Range from the header. A missing file throws.
    ''' </summary>
    Public Sub OpenImage(ByVal FileName As String)
        Using Reader As New BinaryReader(File.OpenRead(FileName))
            Dim Header As String = Text.Encoding.ASCII.GetString(Reader.ReadBytes(2048))
            For Each HeaderLine As String In Header.Split(Chr(10), Chr(13))
                If Trim(HeaderLine) = "End" Then Exit For
                Dim Pair() As String = HeaderLine.Split("="c)
                If Pair.Length = 2 Then
                    Select Case Trim(Pair(0))
                        Case "Height" : Height = CInt(Pair(1))
                        Case "Width" : Width = CInt(Pair(1))
                        Case "Background" : Background = CUInt(Pair(1))
                        Case "Range" : Range = CUInt(Pair(1))
                    End Select
                End If
            Next
            ReDim PixelData(Height * Width - 1)
            For Pixel As Integer = 0 To PixelData.Length - 1
                PixelData(Pixel) = Reader.ReadUInt16()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Writes the image in the format OpenImage reads; SBIGSBI is the only format.
    ''' </summary>
    Public Sub SaveImage(ByVal FileName As String, ByVal Format As SBIGImageFormat)
        Dim Wrap As String = Chr(10) & Chr(13)
        Dim Header As String = "ST-i Image" & Wrap & "Height = " & Height & Wrap & "Width = " & Width & Wrap & _
            "Background = " & Background & Wrap & "Range = " & Range & Wrap & "End" & Wrap & ChrW(26)
        Using Writer As New BinaryWriter(File.Open(FileName, FileMode.Create))
            Writer.Write(Text.Encoding.ASCII.GetBytes(Header.PadRight(2048)))
            For Each Pixel As UShort In PixelData
                Writer.Write(Pixel)
            Next
        End Using
    End Sub
End Class
