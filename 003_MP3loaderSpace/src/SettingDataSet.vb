''' <summary>
''' The program's settings, one row of table tabSetting, written and read as XML. The defaults are
''' those of a first start: the window's minimum size, the designer's column widths and filters,
''' and an offline disk of 509 MB at 1024000 bytes a MB. A text column that holds no value reads
''' as empty.
''' </summary>
Public Class SettingDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one typed table of the set; the same instance is reached through this field and through
    ''' Tables("tabSetting").
    ''' </summary>
    Public ReadOnly tabSetting As New tabSettingDataTable

    Public Sub New()
        DataSetName = "SettingDataSet"
        ' Without this the typed table would stand outside the set and take no part in its XML
        ' reading and writing.
        Tables.Add(tabSetting)
    End Sub

    Public Class tabSettingDataTable
        Inherits DataTable

        Public Sub New()
            ' The table name is how the set finds the table in Tables and names it in the XML.
            MyBase.New("tabSetting")
            Columns.Add("Version", GetType(String))
            ' A DefaultValue fills that column in every new row, so a row from NewtabSettingRow
            ' already holds the first-start values. Version, DefaultFolder and LastDiskPath have
            ' no default and start as DBNull, which their getters turn into "".
            Columns.Add("AutoUpdate", GetType(Boolean)).DefaultValue = True
            Columns.Add("LastFolder", GetType(Boolean)).DefaultValue = True
            Columns.Add("StartFolder", GetType(String)).DefaultValue = ""
            Columns.Add("DefaultFolder", GetType(String))
            ' The product 509 * 1024000 = 521,216,000 is below the Integer maximum of
            ' 2,147,483,647, so it is computed as an Integer without overflow and then widened to
            ' Long.
            Columns.Add("NowDiskSize", GetType(Long)).DefaultValue = 509 * 1024000
            Columns.Add("RootFolder", GetType(String)).DefaultValue = ""
            Columns.Add("DiskFilters", GetType(String)).DefaultValue = "*.*"
            ' Patterns are ";"-separated, as in the DiskFilters default "*.*".
            Columns.Add("LocalFilters", GetType(String)).DefaultValue = "*.mp3;*.wma;*.ogg"
            Columns.Add("PlayerPath", GetType(String)).DefaultValue = ""
            Columns.Add("MeLeft", GetType(Integer)).DefaultValue = 100
            Columns.Add("MeTop", GetType(Integer)).DefaultValue = 100
            Columns.Add("MeWidth", GetType(Integer)).DefaultValue = 550
            Columns.Add("MeHeight", GetType(Integer)).DefaultValue = 450
            Columns.Add("ColumnFileWidth", GetType(Integer)).DefaultValue = 160
            Columns.Add("ColumnSizeWidth", GetType(Integer)).DefaultValue = 60
            Columns.Add("LastDiskPath", GetType(String))
        End Sub

        ''' <summary>
        ''' Index is zero-based, and Rows(Index) throws for an index past the last row, e.g. Item(0)
        ''' on a table that has no row yet.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As tabSettingRow
            Get
                Return CType(Rows(Index), tabSettingRow)
            End Get
        End Property

        ''' <summary>
        ''' The result is detached from the table until it is passed to AddtabSettingRow.
        ''' </summary>
        Public Function NewtabSettingRow() As tabSettingRow
            Return CType(NewRow(), tabSettingRow)
        End Function

        Public Sub AddtabSettingRow(ByVal Row As tabSettingRow)
            Rows.Add(Row)
        End Sub

        ''' <summary>
        ''' Every row the table creates goes through this builder, so every row is a tabSettingRow
        ''' and the CType casts in Item and NewtabSettingRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            Return New tabSettingRow(Builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row class this table uses, matching NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(tabSettingRow)
        End Function
    End Class

    Public Class tabSettingRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so outside this assembly rows come only from the table's builder.
        ''' </summary>
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        Public Property Version() As String
            Get
                ' The IsNull test means a caller never gets DBNull, and an unset Version reads as
                ' "".
                Return If(IsNull("Version"), "", Me("Version"))
            End Get
            Set(ByVal value As String)
                Me("Version") = value
            End Set
        End Property

        Public Property AutoUpdate() As Boolean
            Get
                ' Boolean and numeric getters have no null test, so a DBNull in the cell makes the
                ' conversion throw; IsAutoUpdateNull lets a caller check AutoUpdate first.
                Return Me("AutoUpdate")
            End Get
            Set(ByVal value As Boolean)
                Me("AutoUpdate") = value
            End Set
        End Property

        Public Property LastFolder() As Boolean
            Get
                Return Me("LastFolder")
            End Get
            Set(ByVal value As Boolean)
                Me("LastFolder") = value
            End Set
        End Property

        Public Property StartFolder() As String
            Get
                Return If(IsNull("StartFolder"), "", Me("StartFolder"))
            End Get
            Set(ByVal value As String)
                Me("StartFolder") = value
            End Set
        End Property

        Public Property DefaultFolder() As String
            Get
                Return If(IsNull("DefaultFolder"), "", Me("DefaultFolder"))
            End Get
            Set(ByVal value As String)
                Me("DefaultFolder") = value
            End Set
        End Property

        Public Property NowDiskSize() As Long
            Get
                ' The size is held in bytes at 1024000 bytes a MB, the same factor as the default.
                Return Me("NowDiskSize")
            End Get
            Set(ByVal value As Long)
                Me("NowDiskSize") = value
            End Set
        End Property

        Public Property RootFolder() As String
            Get
                Return If(IsNull("RootFolder"), "", Me("RootFolder"))
            End Get
            Set(ByVal value As String)
                Me("RootFolder") = value
            End Set
        End Property

        Public Property DiskFilters() As String
            Get
                Return If(IsNull("DiskFilters"), "", Me("DiskFilters"))
            End Get
            Set(ByVal value As String)
                Me("DiskFilters") = value
            End Set
        End Property

        Public Property LocalFilters() As String
            Get
                Return If(IsNull("LocalFilters"), "", Me("LocalFilters"))
            End Get
            Set(ByVal value As String)
                Me("LocalFilters") = value
            End Set
        End Property

        Public Property PlayerPath() As String
            Get
                Return If(IsNull("PlayerPath"), "", Me("PlayerPath"))
            End Get
            Set(ByVal value As String)
                Me("PlayerPath") = value
            End Set
        End Property

        Public Property MeLeft() As Integer
            Get
                ' No null test here either, so a DBNull MeLeft throws on conversion to Integer;
                ' the same holds for the other window and column sizes below.
                Return Me("MeLeft")
            End Get
            Set(ByVal value As Integer)
                Me("MeLeft") = value
            End Set
        End Property

        Public Property MeTop() As Integer
            Get
                Return Me("MeTop")
            End Get
            Set(ByVal value As Integer)
                Me("MeTop") = value
            End Set
        End Property

        Public Property MeWidth() As Integer
            Get
                Return Me("MeWidth")
            End Get
            Set(ByVal value As Integer)
                Me("MeWidth") = value
            End Set
        End Property

        Public Property MeHeight() As Integer
            Get
                Return Me("MeHeight")
            End Get
            Set(ByVal value As Integer)
                Me("MeHeight") = value
            End Set
        End Property

        Public Property ColumnFileWidth() As Integer
            Get
                Return Me("ColumnFileWidth")
            End Get
            Set(ByVal value As Integer)
                Me("ColumnFileWidth") = value
            End Set
        End Property

        Public Property ColumnSizeWidth() As Integer
            Get
                Return Me("ColumnSizeWidth")
            End Get
            Set(ByVal value As Integer)
                Me("ColumnSizeWidth") = value
            End Set
        End Property

        Public Property LastDiskPath() As String
            Get
                ' An unset LastDiskPath and a stored "" read the same here, and only
                ' IsLastDiskPathNull tells them apart.
                Return If(IsNull("LastDiskPath"), "", Me("LastDiskPath"))
            End Get
            Set(ByVal value As String)
                Me("LastDiskPath") = value
            End Set
        End Property

        ''' <summary>
        ''' Only these three columns have a null test. For DefaultFolder and LastDiskPath it tells
        ''' an unset value from an empty one, which their getters cannot.
        ''' </summary>
        Public Function IsAutoUpdateNull() As Boolean
            Return IsNull("AutoUpdate")
        End Function

        Public Function IsDefaultFolderNull() As Boolean
            Return IsNull("DefaultFolder")
        End Function

        Public Function IsLastDiskPathNull() As Boolean
            Return IsNull("LastDiskPath")
        End Function
    End Class
End Class
