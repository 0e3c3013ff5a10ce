''' <summary>
''' Returns each integer from 0 to Maximum - 1 once in random order, redrawing any value already
''' issued and recording issued ones in Losovany; Finished turns true after Maximum values have been
''' returned.
''' </summary>
Public Class RandomNum
    Private Min, Max, Hotovo As Integer
    Private Losovany() As Integer
    Private Losuj As New Random
    Private Done As Boolean

    Public Sub New(ByVal Minimum As Integer, ByVal Maximum As Integer)
        Min = Minimum
        Max = Maximum
        ReDim Losovany(Max - 1)
    End Sub

    Public Function GetRndNumber() As Integer
        Do Until Hotovo = Max
            Dim n As Integer = Losuj.Next(0, Max)
            Dim AlreadyDrawn = False
            For Each item In Losovany
                ' Values are stored plus one so the array's initial zeros are not mistaken for an
                ' already drawn 0.
                If item = n + 1 Then
                    AlreadyDrawn = True
                    Exit For
                End If
            Next
            If AlreadyDrawn = False Then
                Losovany(Hotovo) = n + 1
                Hotovo += 1
                Return n
            End If
        Loop
    End Function

    Public ReadOnly Property Finished() As Boolean
        Get
            Return IIf(Hotovo = Max, True, False)
        End Get
    End Property
End Class
