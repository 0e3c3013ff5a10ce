''' <summary>
''' Text helpers for the install window.
''' </summary>
Public Class myString
    ''' <summary>The text of the resource embedded under Name, e.g. the licence "standard".</summary>
    Public Shared Function FromEmbeddedResource(ByVal Name As String) As String
        Using reader As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Name))
            Return reader.ReadToEnd
        End Using
    End Function
End Class
