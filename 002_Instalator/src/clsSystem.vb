''' <summary>
''' Facts about the running system that the install and uninstall windows check.
''' </summary>
Public Class clsSystem
    ''' <summary>Major version of the running .NET Framework, e.g. 4.</summary>
    Public ReadOnly Property Framework As Integer
        Get
            Return Environment.Version.Major
        End Get
    End Property

    Public ReadOnly Property AdminRole As Boolean
        Get
            Return New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        End Get
    End Property

    Public ReadOnly Property Is64bit As Boolean
        Get
            Return Environment.Is64BitOperatingSystem
        End Get
    End Property

    ''' <summary>Version of the installer itself.</summary>
    Public ReadOnly Property sAppVersion As String
        Get
            Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        End Get
    End Property

    ''' <summary>The current Windows; its Number is the major version (5 for XP, 6 for Vista to 8.1, 10).</summary>
    Public ReadOnly Current As New WindowsVersion

    Public Class WindowsVersion
        Public ReadOnly Number As Integer = Environment.OSVersion.Version.Major
    End Class
End Class
