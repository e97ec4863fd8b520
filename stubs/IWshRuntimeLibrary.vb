' Stand-in for IWshRuntimeLibrary, the Windows Script Host object model (a COM library that these
' machines can't have). It holds only what CreateLink calls: CreateShortcut, TargetPath,
' Description and Save. Save writes a real Windows shortcut file (MS-SHLLINK) at the path given
' to CreateShortcut, pointing at TargetPath and carrying Description as its name.
Namespace Global.IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath As String
        Property Description As String
        Sub Save()
    End Interface

    Public Class WshShellClass
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Friend Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly strLinkPath As String

        Public Sub New(ByVal PathLink As String)
            strLinkPath = PathLink
        End Sub

        Public Property TargetPath As String = "" Implements IWshShortcut.TargetPath
        Public Property Description As String = "" Implements IWshShortcut.Description

        ''' <summary>
        ''' Header, LinkInfo with a local base path, the name string and the terminal block.
        ''' </summary>
        Public Sub Save() Implements IWshShortcut.Save
            Const HasLinkInfo As Integer = &H2, HasName As Integer = &H4, IsUnicode As Integer = &H80
            ' Like the Windows Script Host, the target is stored as a full path of this system.
            Dim target As New System.IO.FileInfo(TargetPath.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
            Dim basePath() As Byte = System.Text.Encoding.Default.GetBytes(target.FullName & vbNullChar)
            Dim volumeIdSize As Integer = &H11
            Dim linkInfoSize As Integer = &H1C + volumeIdSize + basePath.Length + 1

            Using w As New System.IO.BinaryWriter(System.IO.File.Create(strLinkPath))
                ' ShellLinkHeader: size, the shell link CLSID, flags, attributes, three times,
                ' size of the target, icon index, show command, hot key and reserved fields.
                w.Write(&H4C)
                w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
                w.Write(HasLinkInfo Or HasName Or IsUnicode)
                w.Write(&H20)
                w.Write(New Byte(23) {})
                w.Write(CInt(If(target.Exists, target.Length, 0)))
                w.Write(0)
                w.Write(1)
                w.Write(New Byte(11) {})

                ' LinkInfo: header, VolumeID of a fixed drive with an empty label, then the local
                ' base path and an empty common path suffix.
                w.Write(linkInfoSize)
                w.Write(&H1C)
                w.Write(1)
                w.Write(&H1C)
                w.Write(&H1C + volumeIdSize)
                w.Write(0)
                w.Write(&H1C + volumeIdSize + basePath.Length)
                w.Write(volumeIdSize)
                w.Write(3)
                w.Write(0)
                w.Write(&H10)
                w.Write(CByte(0))
                w.Write(basePath)
                w.Write(CByte(0))

                ' NAME_STRING in UTF-16 with its character count, then the terminal block.
                w.Write(CShort(Description.Length))
                w.Write(System.Text.Encoding.Unicode.GetBytes(Description))
                w.Write(0)
            End Using
        End Sub
    End Class

End Namespace
