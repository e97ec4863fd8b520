''' <summary>Font files from Debian's packages fonts-dejavu-core, fonts-urw-base35 and fonts-wine.</summary>
Friend Module Fonts
    Public Const DejaVu As String = "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf"
    Public Const DejaVuSerif As String = "/usr/share/fonts/truetype/dejavu/DejaVuSerif.ttf"
    Public Const Nimbus As String = "/usr/share/fonts/opentype/urw-base35/NimbusSans-Regular.otf"
    Public Const Type1 As String = "/usr/share/fonts/type1/urw-base35/NimbusRoman-Regular"
    Public Const Raster As String = "/usr/share/wine/fonts/sserife.fon"
    ''' <summary>A TrueType font whose names and vendor ID match no row of the data files.</summary>
    Public Const Courier As String = "/usr/share/wine/fonts/courier.ttf"

    ''' <summary>
    ''' The source tree of the sorting tests: a .ttf, a .ttc, an .otf, a .fon, a .pfb with its
    ''' .pfm and .afm, a junk .ttf and a duplicate .ttf in a subfolder.
    ''' </summary>
    Public Function SourceTree() As Folder
        Dim source As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        File.WriteAllBytes(source.Item("Serif.ttc"), Collection(File.ReadAllBytes(DejaVuSerif)))
        source.Add("NimbusSans-Regular.otf", Nimbus)
        source.Add("sserife.fon", Raster)
        source.Add("NimbusRoman.pfb", Type1 & ".t1")
        source.Add("NimbusRoman.afm", Type1 & ".afm")
        source.Add("NimbusRoman.pfm", Type1 & ".afm")
        File.WriteAllText(source.Item("junk.ttf"), "this is not a font")
        source.Add("sub/copy.ttf", DejaVu)
        Return source
    End Function

    ''' <summary>A copy of DejaVu Sans whose PANOSE serif style and weight are set to these values.</summary>
    Public Function WithPanose(ByVal serif As Byte, ByVal weight As Byte) As Byte()
        Dim font As Byte() = File.ReadAllBytes(DejaVu)
        For entry As Integer = 12 To 12 + 16 * (font(4) * 256 + font(5)) - 1 Step 16
            If Text.Encoding.ASCII.GetString(font, entry, 4) = "OS/2" Then
                Dim table As Integer = (CInt(font(entry + 8)) << 24) Or (CInt(font(entry + 9)) << 16) Or (CInt(font(entry + 10)) << 8) Or font(entry + 11)
                font(table + 33) = serif
                font(table + 34) = weight
            End If
        Next
        Return font
    End Function

    ''' <summary>
    ''' A TrueType collection holding one font: the "ttcf" header, then the font with each table
    ''' offset moved past the header.
    ''' </summary>
    Private Function Collection(ByVal font As Byte()) As Byte()
        Dim result(font.Length + 15) As Byte
        Dim header As Byte() = {&H74, &H74, &H63, &H66, 0, 1, 0, 0, 0, 0, 0, 1, 0, 0, 0, 16}
        header.CopyTo(result, 0)
        font.CopyTo(result, 16)
        Dim tables As Integer = font(4) * 256 + font(5)
        For i As Integer = 0 To tables - 1
            Dim at As Integer = 16 + 12 + 16 * i + 8
            Dim offset As Integer = (CInt(result(at)) << 24) Or (CInt(result(at + 1)) << 16) Or (CInt(result(at + 2)) << 8) Or result(at + 3)
            BitConverter.GetBytes(offset + 16).Reverse().ToArray().CopyTo(result, at)
        Next
        Return result
    End Function
End Module
