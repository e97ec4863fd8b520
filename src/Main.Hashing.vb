' Finds duplicate files in the destination folder by MD5 content hash, saves and reloads that hash
' index, and holds the on-disk header layouts for bitmap and OpenType/TrueType font files.
' HashDest walks the folder tree recursively, hashes each matching file through GenerateHash and
' PrintByteArray, and records it in DestDict keyed by hash. The first path seen for a hash is
' kept, and each later match is logged to intFOLog and passed to HandleOneDuplicateFile. Serialize
' and Deserialize write and read DestDict as FontOrg.dat in the folder named by cboDestination,
' and reading accepts only the dictionary's own types through HashIndexBinder. The static scan
' counters must be cleared by setting boResetDestination before each new scan.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports IWshRuntimeLibrary

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''
    '   HASH FUNCTION '
    '''''''''''''''''''
    Private Sub HashDest(ByVal destdir As String)
        Dim i As String = "" 'holds directories'
        Dim j As String = "" 'holds files'
        Dim hash As String = "" 'holds filehash value'
        ' These Static counters keep their values across the recursive calls and across separate
        ' scans, so the running totals shown in DestinationStatus cover the whole tree.
        Static intDir As Integer = 0 'holds the number of directories found so far'
        Static intFile As Integer = 0 'holds the number of files found so far'
        Static intDupe As Integer = 0 'holds the number of duplicate files found so far'
        ' This flag sits outside the reset block below, so within one run of the program the
        ' header is written to the log at most once, even across several scans.
        Static boPrintHeader As Boolean = False 'makes sure the header to the dupes  is only printed once'
        Dim strHeader As String = "There appear to be duplicate files in your destination folder:" 'the header to the dupes in the Log file'

        ' The reset has to happen before the first directory is taken, because the intDir = 0 test
        ' on the loop below decides whether the top folder's own files get hashed.
        If boResetDestination = True Then
            intDir = 0
            intFile = 0
            intDupe = 0
            boResetDestination = False
        End If

        If My.Computer.FileSystem.DirectoryExists(destdir) Then
            ' The first call of a scan, with the counters still at zero, takes the top folder
            ' itself first, so the files directly in it are hashed too.
            For Each i In If(intDir = 0, {destdir}, New String() {}).Concat(Directory.GetDirectories(destdir))
                ' Example: top folder D holds A and B, and A holds A1. The first call walks D, A
                ' and B. At A it recurses and walks only A1, because intDir is no longer 0. That
                ' makes intDir 4 at the end, and each folder is hashed exactly once.
                intDir += 1
                tsStatus.Text = "Scanning Destination: " & i
                Application.DoEvents()
                ' Only the top level is read here, because files in deeper folders are reached
                ' through the recursive call below; arExt supplies the wildcard patterns that
                ' filter the files.
                For Each j In FileIO.FileSystem.GetFiles(i, FileIO.SearchOption.SearchTopLevelOnly, arExt)
                    intFile += 1
                    DestinationStatus.Text = String.Format("Dirs/Files/Dupes {0} / {1} / {2}", intDir, intFile, intDupe)
                    tsStatus.Text = "Scanning Destination: " & i
                    Application.DoEvents()
                    hash = GenerateHash(j)

                    ' The dictionary maps hash to the first path found, so whichever copy the walk
                    ' reaches first is treated as the original.
                    If Not DestDict.ContainsKey(hash) Then
                        DestDict.Add(hash, j)
                    Else 'there is a hash match; a duplicate - remove the second one'
                        'print the header if necessary'
                        If boPrintHeader = False Then
                            PrintLine(intFOLog, strHeader)
                            boPrintHeader = True
                        End If
                        intDupe += 1
                        Print(intFOLog, vbTab & j & " is a hashed duplicate of " & DestDict(hash))
                        ' The log line is written before the handler is called, so the log records
                        ' the duplicate even if the handler moves or deletes it.
                        HandleOneDuplicateFile(j)
                    End If
                    If optCancel Then Exit For
                Next j
                ' A cancel seen in the file loop also ends this level before recursing, so no
                ' deeper folders are started from here.
                If optCancel Then Exit Sub
                ' The top folder is skipped because it appears in its own list; recursing on it
                ' would walk it forever.
                If i <> destdir Then HashDest(i)
            Next i
        End If ' DirectoryExists
    End Sub

    '''''''''''''''''''''''''''''''''''
    '   THE MYSTERIOUS HASH FUNCTION  '
    '''''''''''''''''''''''''''''''''''
    'works'
    Private Function GenerateHashMine(ByVal inputfilename As String) As String
        Dim chunk() As Byte ' byte array'
        Dim amountRead As Long = 0 'check how much has been read'
        Dim md5Hash As New MD5CryptoServiceProvider
        Dim fs As System.IO.FileStream = File.OpenRead(inputfilename)
        Dim hashStringBase16 As String

        ' The buffer grows with file size to cut the number of TransformBlock calls. ReDim takes
        ' an upper bound, so ReDim chunk(8192) gives 8193 bytes.
        Select Case fs.Length
            Case Is < 1024000
                ReDim chunk(8192)
            Case Is < 10240000
                ReDim chunk(16384)
            Case Is < 102400000
                ReDim chunk(32768)
            Case Is < 512000000
                ReDim chunk(262144)
            Case Else
                ReDim chunk(1048576)
        End Select

        'TransformBlock() runs in every iteration, 
        'until the remaining bytes fit in one chunk. Then TransformFinal() is called. 
        Do While fs.Length - amountRead > chunk.Length()
            ' Example: a 20000-byte file gets an 8193-byte chunk. Two full blocks bring amountRead
            ' to 16386, and the 3614 bytes left no longer exceed the chunk, so the loop stops.
            fs.Read(chunk, 0, chunk.Length)
            amountRead += md5Hash.TransformBlock(chunk, 0, chunk.Length, chunk, 0)
        Loop
        ' The remainder, which is at most one chunk and may be zero bytes, is read and passed to
        ' TransformFinalBlock, and this finalizes md5Hash.Hash.
        fs.Read(chunk, 0, fs.Length - amountRead)
        md5Hash.TransformFinalBlock(chunk, 0, fs.Length - amountRead)

        'convert the hash byte array to a string of 32 hexadecimals, in uppercase, without dashes.'
        hashStringBase16 = BitConverter.ToString(md5Hash.Hash) 'convert to type string. result example: 18-3E-1C-82-51-5L'
        ' The result is 32 uppercase hex characters, while GenerateHash returns lowercase. The two
        ' strings for the same file therefore differ as DestDict keys.
        hashStringBase16 = hashStringBase16.Replace("-", "").ToUpper ' removes dashes, makes uppercase ' returns 183E1C8251

        fs.Close()
        Return hashStringBase16
    End Function

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order, matching the order of the metrics
    ''' table when it is read field by field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure WINDOWSMETRICS
        Public Version As Short
        Public xAvgCharWidth As Short
        Public usWeightClass As Short
        Public usWidthClass As Short
        Public fsType As Short
        Public ySubscriptXSize As Short
        Public ySubscriptYSize As Short
        Public ySubscriptXOffset As Short
        Public ySubscriptYOffset As Short
        Public ySuperscriptXSize As Short
        Public ySuperscriptYSize As Short
        Public ySuperscriptXOffset As Short
        Public ySuperscriptYOffset As Short
        Public yStrikeoutSize As Short
        Public yStrikeoutPosition As Short
        Public sFamilySize As Short
        ''' <summary>
        ''' VBFixedArray(9) declares ten bytes for VB file I/O, but the array itself is Nothing
        ''' until Initialize runs.
        ''' </summary>
        <VBFixedArray(9)> Public panose() As Byte
        Public ulUnicodeRange1 As Integer
        Public ulUnicodeRange2 As Integer
        Public ulUnicodeRange3 As Integer
        Public ulUnicodeRange4 As Integer
        <VBFixedArray(3)> Public achVendID() As Byte
        Public fsSelection As Short
        Public usFirstCharIndex As Short
        Public usLastCharIndex As Short
        Public sTypoAscender As Short
        Public sTypoDescender As Short
        Public sTypoLineGap As Short
        Public usWinAscent As Short
        Public usWinDescent As Short
        Public ulCodePageRange1 As Integer
        Public ulCodePageRange2 As Integer
        ''' <summary>
        ''' Call this before reading into the structure, so both arrays exist with the sizes the
        ''' VBFixedArray attributes declare: 10 and 4 bytes.
        ''' </summary>
        Public Sub Initialize()
            ReDim panose(9)
            ReDim achVendID(3)
        End Sub
    End Structure ' WINDOWSMETRICS '

    ' structure for DOS header of .fon file
    Public Structure DOSHeader
        ''' <summary>
        ''' ID1 and ID2 hold the two signature bytes at the start of the file.
        ''' </summary>
        Public ID1 As Byte
        Public ID2 As Byte
        Public filler01 As Short
        Public filler02 As Short
        Public filler03 As Short
        Public filler04 As Short
        Public filler05 As Short
        Public filler06 As Short
        Public filler07 As Short
        Public filler08 As Short
        Public filler09 As Short
        Public filler10 As Integer
        Public offRelocTbl As Short
        ''' <summary>
        ''' A VB Long is 8 bytes. Counted field by field with no padding, the four Longs and
        ''' filler15 place offset at byte 60 (0x3C), where executables keep the offset of their
        ''' new-style header.
        ''' </summary>
        Public filler11 As Long
        Public filler12 As Long
        Public filler13 As Long
        Public filler14 As Long
        Public filler15 As Short
        Public offset As Short
    End Structure

    Public Structure FNTFileHeader
        Public version As Short
        Public size As Integer
        ''' <summary>
        ''' version (2 bytes) and size (4 bytes) end at byte 6. The seven Longs plus cpy08 then span
        ''' 60 bytes, up to byte 66, so type starts at byte 66.
        ''' </summary>
        Public cpy01 As Long
        Public cpy02 As Long
        Public cpy03 As Long
        Public cpy04 As Long
        Public cpy05 As Long
        Public cpy06 As Long
        Public cpy07 As Long
        Public cpy08 As Integer
        Public type As Short
        Public points As Short
        Public vertRes As Short
        Public horizRes As Short
        Public ascent As Short
        Public internalLeading As Short
        Public externalLeading As Short
        Public italic As Byte
        Public underline As Byte
        Public strikeout As Byte
        ''' <summary>
        ''' The weight is one 16-bit value read here as two separate bytes.
        ''' </summary>
        Public weightbyte1 As Byte
        Public weightbyte2 As Byte
        Public charset As Byte
        Public pixwidth As Short
        Public pixheight As Short
        Public pitch As Byte
        Public avgWidth As Short
        Public maxWidth As Short
        Public firstChar As Byte
        Public lastChar As Byte
        Public defaultChar As Byte
        Public breakChar As Byte
        Public widthBytes As Short
        Public offsetDeviceName As Integer
        ''' <summary>
        ''' Continuing the count from type at byte 66, offsetDeviceName lands at byte 101 and
        ''' offsetFaceName at byte 105.
        ''' </summary>
        Public offsetFaceName As Integer
    End Structure

    ' structure for New Executable (extended .fon file) header '
    Public Structure NEHeader
        Public ID1 As Byte
        Public ID2 As Byte
        Public linkMajor As Byte
        Public linkMinor As Byte
        Public offset As Short
        Public length As Short
        Public CRC As Integer
        Public flags As Integer
        Public loclHeap As Short
        Public localStack As Short
        Public entryPoint As Integer
        Public stackPointer As Integer
        Public segCount As Short
        Public moduleCount As Short
        Public lenNonRes As Short
        Public offsetSegmentTbl As Short
        ''' <summary>
        ''' Counting from ID1 at 0, with flags taking 4 bytes, offsetResourceTbl falls at byte 36 of
        ''' this header.
        ''' </summary>
        Public offsetResourceTbl As Short
        Public offsetResNameTbl As Short
        Public offsetModRefTbl As Short
        Public offsetImpNameTbl As Short
        Public offsetNonResNameTbl As Short
        Public shift As Short
        Public resourceCount As Short ' 1Ch'
        Public targetOS As Byte
        Public OSFlags As Byte
        Public offsetFastLoad As Short
        Public lenFastLoad As Short
        Public reserved As Short
        Public version As Short
    End Structure

    ' structure for consolidating foundry and designer
    Public Structure struFoundryDesigner
        ''' <summary>
        ''' Pairs the foundry and designer names so they can be handled as one value.
        ''' </summary>
        Public Foundry As String
        Public Designer As String
    End Structure

    ''' <summary>
    ''' One name record is six 16-bit fields, 12 bytes in total.
    ''' </summary>
    Public Structure OTFNameRecordsEntry
        Public platformID As Short
        Public encodingID As Short
        Public languageID As Short
        Public nameID As Short
        Public length As Short
        Public offset As Short
    End Structure

    Public Structure OTFNameTableHeader
        Public hdrformat As Short
        Public count As Short
        Public offset As Short
    End Structure

    ''' <summary>
    ''' Twelve bytes in total; numTables gives how many OTFTableDirEntry records follow.
    ''' </summary>
    Public Structure OTFOffsetTable
        Public sfntVersion As Integer '1.0 or true for .TTF or some other string for .OTF)'
        Public numTables As Short
        Public searchRange As Short
        Public entrySelector As Short
        Public rangeShift As Short
    End Structure

    Public Structure OTFTableDirEntry
        Public tag As Integer
        Public checkSum As Integer
        ''' <summary>
        ''' Each 32-bit offset and length is stored as high and low 16-bit halves in separate
        ''' Shorts, making the entry 16 bytes.
        ''' </summary>
        Public offsetHi As Short
        Public offsetLo As Short
        Public lengthHi As Short
        Public lengthLo As Short
    End Structure

    ''' <summary>
    ''' Six Shorts, 12 bytes, for each resource entry in the New Executable resource table.
    ''' </summary>
    Public Structure ResNameInfo
        Public offset As Short
        Public lenx As Short
        Public flags As Short
        Public ID As Short
        Public handle As Short
        Public usage As Short
    End Structure

    ''' <summary>
    ''' Eight bytes; resourceCount gives how many ResNameInfo entries follow this type record.
    ''' </summary>
    Public Structure ResTypeInfo
        Public typeID As Short
        Public resourceCount As Short
        Public reserved As Integer
    End Structure

    ''' <summary>
    ''' Sixteen bytes, with each 32-bit field after tag split into high and low Shorts.
    ''' </summary>
    Public Structure TTCHeader
        Public tag As Integer
        Public versionHi As Short
        Public versionLo As Short
        Public numFontsHi As Short
        Public numFontsLo As Short
        Public offTableHi As Short
        Public offTableLo As Short
    End Structure

    Private Sub ClearRegistryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearRegistryToolStripMenuItem.Click

        Try
            ' Any exception here is ignored, so the comboboxes and saved settings below are still
            ' cleared.
            DeleteSetting(My.Application.Info.Title)
        Catch ex As Exception
        End Try

        'Clear out the comboboxes in the app as well'
        While cboSource.Items.Count > 0
            cboSource.Items.RemoveAt(0)
        End While
        While cboDestination.Items.Count > 0
            cboDestination.Items.RemoveAt(0)
        End While
        ' The lists are emptied first; clearing the text then removes the current entries too.
        cboSource.Text = Nothing
        cboDestination.Text = Nothing
        ' Blanking and saving the MRU strings keeps the lists from being restored on the next
        ' start.
        My.Settings.mruSource = ""
        My.Settings.mruDestination = ""
        My.Settings.Save()

        MsgBox("All default entries have been deleted.", MsgBoxStyle.Information, "Done!")
    End Sub ' CLEAR REGISTRY '

#Region "Serialize/Deserialize"

    'serialization'
    Public Sub Serialize()
        ' FileMode.Create replaces any earlier FontOrg.dat, so the file always holds just the
        ' current DestDict.
        Dim SerializeFile As New System.IO.FileStream(cboDestination.Text & "\" & "FontOrg.dat", FileMode.Create)
        Dim binform As New BinaryFormatter
        Try
            binform.Serialize(SerializeFile, DestDict)
        Catch ex As SerializationException
            Console.WriteLine("Failed to serialize. Reason: " & ex.Message)
            ' The error is written to the console and then rethrown, and Finally still closes the
            ' stream.
            Throw
        Finally
            SerializeFile.Close()
        End Try
    End Sub

    'deserialization'
    Public Sub Deserialize()
        ' FileMode.Open throws if FontOrg.dat does not exist; that exception is not a
        ' SerializationException, so it passes the Catch unlogged.
        Dim FormerlySerialized As New System.IO.FileStream(cboDestination.Text & "\" & "FontOrg.dat", FileMode.Open, FileAccess.Read, FileShare.Read)
        Try
            Dim binform As New BinaryFormatter
            binform.Binder = New HashIndexBinder()
            ' The loaded dictionary replaces DestDict as a whole; entries from a scan already in
            ' memory are not merged.
            DestDict = CType(binform.Deserialize(FormerlySerialized), Dictionary(Of String, String))
        Catch ex As SerializationException
            Console.WriteLine("Failed to deserialize. Reason: " & ex.Message)
            Throw
        Finally
            FormerlySerialized.Close()
        End Try
    End Sub

    'only lets the hash index types through when reading FontOrg.dat'
    Private NotInheritable Class HashIndexBinder
        Inherits SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' These are the dictionary, its key/value pair type and array, and the default string
            ' comparer the dictionary stores.
            Dim allowedTypes() As Type = {GetType(Dictionary(Of String, String)), GetType(KeyValuePair(Of String, String)), GetType(KeyValuePair(Of String, String)()), EqualityComparer(Of String).Default.GetType()}
            For Each allowed As Type In allowedTypes
                ' Both the type name and the full assembly name, including its version, must match
                ' exactly.
                If typeName = allowed.FullName AndAlso assemblyName = allowed.Assembly.FullName Then
                    Return allowed
                End If
            Next
            ' Throwing here aborts the whole Deserialize call on the first type not in the list.
            Throw New SerializationException("Unexpected type in FontOrg.dat: " & typeName)
        End Function
    End Class

#End Region

    Sub CreateLink(ByVal strSource As String, ByVal strDest As String)
        Dim shell As New WshShellClass
        Dim filename As String = Path.GetFileNameWithoutExtension(strSource)
        ' Example: strSource "C:\Fonts\Arial.ttf" and strDest "D:\X\Arial" create "D:\X\Arial.lnk"
        ' pointing at the font, with the description "Arial".
        Dim link As IWshShortcut = DirectCast(shell.CreateShortcut(strDest & ".lnk"), IWshShortcut)
        link.TargetPath = strSource
        link.Description = filename
        link.Save()
    End Sub

    Function GenerateHash(ByVal file_name As String) As String
        Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim b() As Byte

        ' FileShare.Read lets other readers keep the file open while it is hashed.
        Using stream As System.IO.FileStream = New System.IO.FileStream(file_name, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            stream.Position = 0
            ' ComputeHash reads the stream to its end in one call, so no manual chunking is
            ' needed.
            b = md5.ComputeHash(stream)
            stream.Close()
        End Using

        Return PrintByteArray(b)
    End Function

    Function PrintByteArray(ByVal array() As Byte) As String
        Dim hex_value As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim i As Integer

        For i = 0 To array.Length - 1
            ' "x2" writes each byte as two lowercase hex digits, for example 10 as "0a", so 16 MD5
            ' bytes give 32 characters.
            hex_value.Append(array(i).ToString("x2"))
        Next i

        Return hex_value.ToString()
    End Function

End Class
