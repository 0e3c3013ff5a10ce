''' <summary>
''' Orders ListView rows by the text of one subitem column, converting it to a date, single, integer
''' or string according to a type name fixed at construction. Compare reads that column from both
''' items, converts each and returns CompareTo of the pair, with the operands swapped when
''' descending order was requested.
''' </summary>
Class ListViewItemComparer
    Implements System.Collections.IComparer
    Private iCol As Integer
    Private sType As String
    Dim bAscending As Boolean

    Public Sub New(ByVal Column As Integer, ByVal Type As String, ByVal Descending As Boolean)
        iCol = Column
        bAscending = Not Descending
        sType = Type
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim DateA, DateB As Date
        Dim FloatA, FloatB As Single
        Dim IntA, IntB As Integer
        Dim StrA, StrB As String

        ' A type string that matches no case falls out of the Select, so the function returns its
        ' default 0 and every pair compares equal.
        Select Case sType
            Case "date"
                ' CDate parses with the current culture and throws if the cell text is not a date;
                ' CSng and CInt in the numeric cases behave likewise.
                DateA = CDate(CType(x, ListViewItem).SubItems(iCol).Text)
                DateB = CDate(CType(y, ListViewItem).SubItems(iCol).Text)
                If bAscending Then
                    Return DateA.CompareTo(DateB)
                Else
                    Return DateB.CompareTo(DateA)
                End If
            Case "single"
                FloatA = CSng(CType(x, ListViewItem).SubItems(iCol).Text)
                FloatB = CSng(CType(y, ListViewItem).SubItems(iCol).Text)
                If bAscending Then
                    Return FloatA.CompareTo(FloatB)
                Else
                    Return FloatB.CompareTo(FloatA)
                End If
                'Essentially the Same as above
            Case "integer"
                IntA = CInt(CType(x, ListViewItem).SubItems(iCol).Text)
                IntB = CInt(CType(y, ListViewItem).SubItems(iCol).Text)
                If bAscending Then
                    Return IntA.CompareTo(IntB)
                Else
                    ' Swapping the operands reverses the order: with IntA = 3 and IntB = 5 this
                    ' returns 5.CompareTo(3) = 1, so 3 sorts after 5.
                    Return IntB.CompareTo(IntA)
                End If
            Case "string"
                StrA = CType(x, ListViewItem).SubItems(iCol).Text
                StrB = CType(y, ListViewItem).SubItems(iCol).Text
                If bAscending Then
                    Return StrA.CompareTo(StrB)
                Else
                    Return StrB.CompareTo(StrA)
                End If
        End Select


    End Function

End Class
