''' <summary>
''' The offline disk as SaveDisk writes it: tMain holds the disk, tNode the folders in the order of
''' the tree (with "&lt;" rows closing each folder), and tFile the files of each folder by nID.
''' </summary>
Public Class NodeDataSet
    Inherits DataSet

    Public Sub New()
        DataSetName = "NodeDataSet"
        With Tables.Add("tMain").Columns
            .Add("mTotal", GetType(Long))
            .Add("mUsed", GetType(Long))
            .Add("mLetter", GetType(String))
            .Add("mSerial", GetType(Long))
        End With
        With Tables.Add("tNode").Columns
            With .Add("nID", GetType(Integer))
                .AutoIncrement = True
            End With
            .Add("nText", GetType(String))
            .Add("nIndex", GetType(Integer))
            .Add("nPath", GetType(String))
        End With
        With Tables.Add("tFile").Columns
            .Add("nID", GetType(Integer))
            .Add("fIndex", GetType(Integer))
            .Add("fName", GetType(String))
            .Add("fPath", GetType(String))
            .Add("fSize", GetType(Long))
        End With
        Relations.Add("tNodetFile", Tables("tNode").Columns("nID"), Tables("tFile").Columns("nID"))
    End Sub
End Class
