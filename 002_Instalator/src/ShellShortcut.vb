Namespace Shortcut
    ''' <summary>
    ''' A Windows shortcut (.lnk) to a file. Save writes a Shell Link binary: the header, a LinkInfo
    ''' with the target as the local path of a fixed drive, and the description, working folder,
    ''' arguments and icon as Unicode strings.
    ''' </summary>
    Public Class ShellShortcut
        Private LinkPath As String
        Public Path As String = "", WorkingDirectory As String = "", Arguments As String = "", Description As String = "", IconPath As String = ""
        Public IconIndex As Integer
        Public WindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal

        Public Sub New(ByVal LinkPath As String)
            Me.LinkPath = LinkPath
        End Sub

        Public Sub Save()
            Dim target As Byte() = Text.Encoding.Default.GetBytes(Path & vbNullChar)
            Using w As New IO.BinaryWriter(IO.File.Create(LinkPath))
                ' Header: size, CLSID, flags (LinkInfo, name, working folder, arguments, icon, Unicode),
                ' attributes, three times and size left 0, icon, show command, hot key and reserved 0.
                w.Write(&H4C) : w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray) : w.Write(&HF6)
                w.Write(New Byte(31) {}) : w.Write(IconIndex)
                w.Write(If(WindowStyle = ProcessWindowStyle.Maximized, 3, If(WindowStyle = ProcessWindowStyle.Minimized, 7, 1)))
                w.Write(New Byte(11) {})
                ' LinkInfo: sizes and offsets, a VolumeID of a fixed drive with no label, the path, no suffix.
                w.Write(46 + target.Length) : w.Write(28) : w.Write(1) : w.Write(28) : w.Write(45) : w.Write(0) : w.Write(45 + target.Length)
                w.Write(17) : w.Write(3) : w.Write(0) : w.Write(16) : w.Write(CByte(0))
                w.Write(target) : w.Write(CByte(0))
                For Each s As String In {Description, WorkingDirectory, Arguments, IconPath}
                    w.Write(CShort(s.Length)) : w.Write(Text.Encoding.Unicode.GetBytes(s))
                Next
                w.Write(0)
            End Using
        End Sub
    End Class
End Namespace
