Option Strict Off
Option Explicit On
Partial Public Class MosDataSet
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class AnswerMethodDataTable
        Inherits Global.System.Data.TypedTableBase(Of AnswerMethodRow)
        ''' <summary>
        ''' These are cached references to the four columns, which the typed row properties use.
        ''' InitClass creates them for a new table, and InitVars finds them again by name in a copy.
        ''' </summary>
        Private columnTaskId As Global.System.Data.DataColumn
        Private columnNumber As Global.System.Data.DataColumn
        Private columnItemStyle As Global.System.Data.DataColumn
        Private columnText As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds an empty AnswerMethod table with its columns. InitClass runs between BeginInit
        ''' and EndInit, so the table treats adding the columns as one initialization and finishes
        ''' it only at EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "AnswerMethod"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Makes an empty table that takes table-level settings from another table but neither its
        ''' columns nor its rows. The table passed in must belong to a DataSet, because each
        ''' comparison below reads table.DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            ' Case sensitivity, locale and namespace are set only where the source table differs
            ' from its DataSet. Where they match, the new table's values stay unset and follow
            ' whatever DataSet it is later put in.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name. A source table in ja-JP inside a DataSet in
            ' en-US passes ja-JP on, while two en-US values leave the locale unset.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix and MinimumCapacity are copied in every case, with no comparison.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Each column property returns the cached field, so it reflects whichever of InitClass or
        ''' InitVars set it last.
        ''' </summary>
        Public ReadOnly Property TaskIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTaskId
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumber
            End Get
        End Property

        Public ReadOnly Property ItemStyleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemStyle
            End Get
        End Property

        Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnText
            End Get
        End Property

        ''' <summary>
        ''' Reads Rows.Count, which also counts rows marked deleted but not yet accepted.
        ''' Browsable(false) keeps it out of the designer's property grid.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at that position in collection order, cast to AnswerMethodRow. An index
        ''' outside 0 to Count - 1 throws IndexOutOfRangeException from the row collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As AnswerMethodRow
            Get
                Return CType(Me.Rows(index),AnswerMethodRow)
            End Get
        End Property

        ''' <summary>
        ''' Raised by OnRowChanged and OnRowDeleted after the plain DataTable events, with the row
        ''' already typed.
        ''' </summary>
        Public Event AnswerMethodRowChanged As AnswerMethodRowChangeEventHandler

        Public Event AnswerMethodRowDeleted As AnswerMethodRowChangeEventHandler

        ''' <summary>
        ''' The row must come from NewAnswerMethodRow on this table and must not have been added
        ''' yet. The row collection throws for a row of another table or for one already in this
        ''' table.
        ''' </summary>
        Public Overloads Sub AddAnswerMethodRow(ByVal row As AnswerMethodRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Copies the schema without rows. The base builds the copy through CreateInstance, then
        ''' InitVars points the copy's column fields at the columns the copy holds, found by name,
        ''' so its typed properties never read the original table's columns.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AnswerMethodDataTable = CType(MyBase.Clone,AnswerMethodDataTable)
            cln.InitVars
            Return cln
        End Function

        ''' <summary>
        ''' The base calls this whenever it needs another table of the same shape, as in Clone, so
        ''' the copy is again an AnswerMethodDataTable with the typed members.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AnswerMethodDataTable()
        End Function

        ''' <summary>
        ''' Looks each column up by name. The column collection returns Nothing for an unknown name,
        ''' so a schema with no Text column leaves columnText, and with it TextColumn, as Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTaskId = MyBase.Columns("TaskId")
            Me.columnNumber = MyBase.Columns("Number")
            Me.columnItemStyle = MyBase.Columns("ItemStyle")
            Me.columnText = MyBase.Columns("Text")
        End Sub

        ''' <summary>
        ''' Adds four element-mapped columns with no expression: TaskId, Number and ItemStyle as
        ''' Integer, and Text as String. No key or unique constraint is set, so rows with the same
        ''' TaskId and Number are all kept.
        ''' </summary>
        Private Sub InitClass()
            Me.columnTaskId = New Global.System.Data.DataColumn("TaskId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaskId)
            Me.columnNumber = New Global.System.Data.DataColumn("Number", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumber)
            Me.columnItemStyle = New Global.System.Data.DataColumn("ItemStyle", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemStyle)
            Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnText)
        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's columns and default values. It is not counted
        ''' or found until it is passed to AddAnswerMethodRow.
        ''' </summary>
        Public Function NewAnswerMethodRow() As AnswerMethodRow
            Return CType(Me.NewRow,AnswerMethodRow)
        End Function

        ''' <summary>
        ''' The base NewRow and the rows made while reading data both come through here. Every row
        ''' of this table is therefore an AnswerMethodRow, and the casts in Item and the events
        ''' hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AnswerMethodRow(builder)
        End Function

        ''' <summary>
        ''' The base uses this type when it builds arrays of rows. That lets
        ''' TaskRow.GetAnswerMethodRows cast the child rows it gets to AnswerMethodRow().
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AnswerMethodRow)
        End Function

        ''' <summary>
        ''' The base runs first, so handlers of the plain RowChanged event see the change before
        ''' AnswerMethodRowChanged. That event receives the same row and action, such as Add or
        ''' Change.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent AnswerMethodRowChanged(Me, New AnswerMethodRowChangeEvent(CType(e.Row,AnswerMethodRow), e.Action))
        End Sub

        ''' <summary>
        ''' Same order as OnRowChanged: plain RowDeleted handlers run first, then
        ''' AnswerMethodRowDeleted with the typed row.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent AnswerMethodRowDeleted(Me, New AnswerMethodRowChangeEvent(CType(e.Row,AnswerMethodRow), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove acts like Delete followed by AcceptChanges for this one row. The row leaves
        ''' the collection at once, and RejectChanges cannot bring it back.
        ''' </summary>
        Public Sub RemoveAnswerMethodRow(ByVal row As AnswerMethodRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class UpdateInfoDataTable
        Inherits Global.System.Data.TypedTableBase(Of UpdateInfoRow)
        ''' <summary>
        ''' Cached Version and FileName columns, both strings, bound by InitClass or, in a copy, by
        ''' InitVars.
        ''' </summary>
        Private columnVersion As Global.System.Data.DataColumn
        Private columnFileName As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty UpdateInfo table; its two columns are added inside BeginInit and
        ''' EndInit like those of the other tables here.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "UpdateInfo"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes only table-level settings from the source table, as the AnswerMethod table does.
        ''' The source must belong to a DataSet, since each check reads table.DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Returns the cached Version column, the one UpdateInfoRow.Version reads and writes.
        ''' </summary>
        Public ReadOnly Property VersionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVersion
            End Get
        End Property

        ''' <summary>
        ''' Returns the cached FileName column, the one UpdateInfoRow.FileName reads and writes.
        ''' </summary>
        Public ReadOnly Property FileNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFileName
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Gives position-based access; a position of Count or more throws. With 0 rows, for
        ''' example, Item(0) throws, so check Count first.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As UpdateInfoRow
            Get
                Return CType(Me.Rows(index),UpdateInfoRow)
            End Get
        End Property

        Public Event UpdateInfoRowChanged As UpdateInfoRowChangeEventHandler

        Public Event UpdateInfoRowDeleted As UpdateInfoRowChangeEventHandler

        ''' <summary>
        ''' Accepts only a row made by NewUpdateInfoRow on this table that has not been added yet.
        ''' No key check applies, so two rows with the same Version both stay.
        ''' </summary>
        Public Overloads Sub AddUpdateInfoRow(ByVal row As UpdateInfoRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Copies the schema without rows; InitVars rebinds Version and FileName to the copy's own
        ''' columns, so the copy's rows read the copy.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As UpdateInfoDataTable = CType(MyBase.Clone,UpdateInfoDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New UpdateInfoDataTable()
        End Function

        ''' <summary>
        ''' If the copied schema has no column of either name, the field becomes Nothing and the
        ''' matching row property fails when used.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVersion = MyBase.Columns("Version")
            Me.columnFileName = MyBase.Columns("FileName")
        End Sub

        Private Sub InitClass()
            ' Both columns are String and element-mapped. With no constraint, neither value needs
            ' to be unique or filled.
            Me.columnVersion = New Global.System.Data.DataColumn("Version", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVersion)
            Me.columnFileName = New Global.System.Data.DataColumn("FileName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFileName)
        End Sub

        ''' <summary>
        ''' Returns a new detached row that holds DBNull in both columns until they are set; reading
        ''' Version or FileName before that throws.
        ''' </summary>
        Public Function NewUpdateInfoRow() As UpdateInfoRow
            Return CType(Me.NewRow,UpdateInfoRow)
        End Function

        ''' <summary>
        ''' Every UpdateInfo row is made here, so the UpdateInfoRow casts in Item and the events
        ''' hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New UpdateInfoRow(builder)
        End Function

        ''' <summary>
        ''' This is the row type the base uses for arrays of this table's rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(UpdateInfoRow)
        End Function

        ''' <summary>
        ''' Plain RowChanged handlers run before UpdateInfoRowChanged, which gets the row as
        ''' UpdateInfoRow.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent UpdateInfoRowChanged(Me, New UpdateInfoRowChangeEvent(CType(e.Row,UpdateInfoRow), e.Action))
        End Sub

        ''' <summary>
        ''' Plain RowDeleted handlers run first, then UpdateInfoRowDeleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent UpdateInfoRowDeleted(Me, New UpdateInfoRowChangeEvent(CType(e.Row,UpdateInfoRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good, as Delete followed by AcceptChanges would.
        ''' </summary>
        Public Sub RemoveUpdateInfoRow(ByVal row As UpdateInfoRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class SectionDataTable
        Inherits Global.System.Data.TypedTableBase(Of SectionRow)
        ''' <summary>
        ''' Cached Id, Number and Name columns; Id is the key column.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnNumber As Global.System.Data.DataColumn
        Private columnName As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty Section table; InitClass, inside BeginInit and EndInit, adds its
        ''' columns and the key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Section"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only, from a source table that must belong to a DataSet. The
        ''' key on Id is not taken from the source, since no constraints are copied here.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' IdColumn is the column behind the table's primary key, the one FindById searches.
        ''' </summary>
        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumber
            End Get
        End Property

        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        ''' <summary>
        ''' Counts every row held, including rows deleted but not yet accepted.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position, not by Id: Item(0) is the first row held, while FindById(0)
        ''' is the row whose Id is 0.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As SectionRow
            Get
                Return CType(Me.Rows(index),SectionRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed forms of RowChanged and RowDeleted for Section rows.
        ''' </summary>
        Public Event SectionRowChanged As SectionRowChangeEventHandler

        Public Event SectionRowDeleted As SectionRowChangeEventHandler

        ''' <summary>
        ''' Adding a row whose Id is DBNull, or equal to the Id of a row already present, throws
        ''' because of the key that InitClass sets on Id.
        ''' </summary>
        Public Overloads Sub AddSectionRow(ByVal row As SectionRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Finds a row through the primary key on Id, so the lookup does not scan by position. It
        ''' returns Nothing when no row has that Id, for example FindById(7) on a table whose Ids
        ''' are 1 to 5.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As SectionRow
            Return CType(Me.Rows.Find(New Object() {Id}),SectionRow)
        End Function

        ''' <summary>
        ''' Copies the schema without rows. The copy keeps the key on Id, and InitVars rebinds the
        ''' three column fields to the copy's columns.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SectionDataTable = CType(MyBase.Clone,SectionDataTable)
            cln.InitVars
            Return cln
        End Function

        ''' <summary>
        ''' Lets the base make another SectionDataTable for Clone and Copy.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SectionDataTable()
        End Function

        ''' <summary>
        ''' Finds Id, Number and Name by name in the copy; a missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnNumber = MyBase.Columns("Number")
            Me.columnName = MyBase.Columns("Name")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnNumber = New Global.System.Data.DataColumn("Number", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumber)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            ' The last argument True makes this constraint the table's primary key, which FindById
            ' needs. AllowDBNull False and Unique True on Id state the same rule again: every row
            ' has an Id, and no two rows share one.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row with DBNull in every column. Its Id must be set before
        ''' AddSectionRow, since the key refuses DBNull.
        ''' </summary>
        Public Function NewSectionRow() As SectionRow
            Return CType(Me.NewRow,SectionRow)
        End Function

        ''' <summary>
        ''' Every Section row the table makes comes through here, so the SectionRow casts in Item,
        ''' FindById and the events hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SectionRow(builder)
        End Function

        ''' <summary>
        ''' This is the row type the base uses for arrays of Section rows, such as those returned by
        ''' Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SectionRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then SectionRowChanged with the typed row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent SectionRowChanged(Me, New SectionRowChangeEvent(CType(e.Row,SectionRow), e.Action))
        End Sub

        ''' <summary>
        ''' Plain RowDeleted handlers run first, then SectionRowDeleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent SectionRowDeleted(Me, New SectionRowChangeEvent(CType(e.Row,SectionRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good; its Id becomes free for another row to use.
        ''' </summary>
        Public Sub RemoveSectionRow(ByVal row As SectionRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class LastUpdateDataTable
        Inherits Global.System.Data.TypedTableBase(Of LastUpdateRow)
        ''' <summary>
        ''' Cached ProgramFile column, the table's only column.
        ''' </summary>
        Private columnProgramFile As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty LastUpdate table with its single column inside BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "LastUpdate"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the source table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Returns the cached ProgramFile column, which is a Date column.
        ''' </summary>
        Public ReadOnly Property ProgramFileColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProgramFile
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Gives position-based access; with no rows, any index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As LastUpdateRow
            Get
                Return CType(Me.Rows(index),LastUpdateRow)
            End Get
        End Property

        Public Event LastUpdateRowChanged As LastUpdateRowChangeEventHandler

        Public Event LastUpdateRowDeleted As LastUpdateRowChangeEventHandler

        ''' <summary>
        ''' The table has no key or constraint, so any number of rows may be added; nothing here
        ''' picks one of them.
        ''' </summary>
        Public Overloads Sub AddLastUpdateRow(ByVal row As LastUpdateRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Copies the schema without rows, with ProgramFile rebound to the copy's column by
        ''' InitVars.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As LastUpdateDataTable = CType(MyBase.Clone,LastUpdateDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New LastUpdateDataTable()
        End Function

        ''' <summary>
        ''' A copied schema that lacks a column named ProgramFile leaves the field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnProgramFile = MyBase.Columns("ProgramFile")
        End Sub

        Private Sub InitClass()
            ' ProgramFile is typed as Date, so text read into it must parse as a date, and the row
            ' property returns a Date value.
            Me.columnProgramFile = New Global.System.Data.DataColumn("ProgramFile", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProgramFile)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose ProgramFile is DBNull until set.
        ''' </summary>
        Public Function NewLastUpdateRow() As LastUpdateRow
            Return CType(Me.NewRow,LastUpdateRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LastUpdateRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LastUpdateRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then LastUpdateRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent LastUpdateRowChanged(Me, New LastUpdateRowChangeEvent(CType(e.Row,LastUpdateRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent LastUpdateRowDeleted(Me, New LastUpdateRowChangeEvent(CType(e.Row,LastUpdateRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good, as Delete followed by AcceptChanges would.
        ''' </summary>
        Public Sub RemoveLastUpdateRow(ByVal row As LastUpdateRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TaskDataTable
        Inherits Global.System.Data.TypedTableBase(Of TaskRow)
        ''' <summary>
        ''' Cached columns; Id is the key column, and the other four are plain data columns.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnProjectId As Global.System.Data.DataColumn
        Private columnSectionId As Global.System.Data.DataColumn
        Private columnNumber As Global.System.Data.DataColumn
        Private columnName As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty Task table with its five columns and the key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Task"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; no columns, key or relations come from the source,
        ''' which must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' This is the column of the primary key that FindById uses.
        ''' </summary>
        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        ''' <summary>
        ''' ProjectId column; the table itself adds no constraint tying it to the Project table.
        ''' </summary>
        Public ReadOnly Property ProjectIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjectId
            End Get
        End Property

        ''' <summary>
        ''' SectionId column; it is likewise a plain Integer with no constraint from this table.
        ''' </summary>
        Public ReadOnly Property SectionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSectionId
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumber
            End Get
        End Property

        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Gives position-based access; use FindById to look a task up by its Id.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As TaskRow
            Get
                Return CType(Me.Rows(index),TaskRow)
            End Get
        End Property

        Public Event TaskRowChanged As TaskRowChangeEventHandler

        Public Event TaskRowDeleted As TaskRowChangeEventHandler

        ''' <summary>
        ''' The row collection refuses the row with an exception when its Id is DBNull or already
        ''' used by another row.
        ''' </summary>
        Public Overloads Sub AddTaskRow(ByVal row As TaskRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Key lookup on Id; it returns Nothing when the Id is absent, so callers must check before
        ''' using the row.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As TaskRow
            Return CType(Me.Rows.Find(New Object() {Id}),TaskRow)
        End Function

        ''' <summary>
        ''' Copies the schema without rows, keeping the key on Id; InitVars rebinds all five fields.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TaskDataTable = CType(MyBase.Clone,TaskDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TaskDataTable()
        End Function

        ''' <summary>
        ''' Finds each of the five columns by name; any missing name leaves that field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnProjectId = MyBase.Columns("ProjectId")
            Me.columnSectionId = MyBase.Columns("SectionId")
            Me.columnNumber = MyBase.Columns("Number")
            Me.columnName = MyBase.Columns("Name")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnProjectId = New Global.System.Data.DataColumn("ProjectId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectId)
            Me.columnSectionId = New Global.System.Data.DataColumn("SectionId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSectionId)
            Me.columnNumber = New Global.System.Data.DataColumn("Number", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumber)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            ' True makes this the primary key; AllowDBNull False and Unique True repeat the rule
            ' that every task has its own Id.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row with DBNull in all five columns; Id must be set before
        ''' AddTaskRow.
        ''' </summary>
        Public Function NewTaskRow() As TaskRow
            Return CType(Me.NewRow,TaskRow)
        End Function

        ''' <summary>
        ''' Every task row is made here, so the TaskRow casts throughout hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TaskRow(builder)
        End Function

        ''' <summary>
        ''' Makes the base build TaskRow arrays, which SectionRow.GetTaskRows and
        ''' ProjectRow.GetTaskRows rely on when they cast their child rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TaskRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then TaskRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TaskRowChanged(Me, New TaskRowChangeEvent(CType(e.Row,TaskRow), e.Action))
        End Sub

        ''' <summary>
        ''' Plain RowDeleted handlers run first, then TaskRowDeleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TaskRowDeleted(Me, New TaskRowChangeEvent(CType(e.Row,TaskRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good and frees its Id.
        ''' </summary>
        Public Sub RemoveTaskRow(ByVal row As TaskRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class ProjectDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProjectRow)
        ''' <summary>
        ''' Cached columns; Id is the key, and TestId, Number and Name are plain columns.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnTestId As Global.System.Data.DataColumn
        Private columnNumber As Global.System.Data.DataColumn
        Private columnName As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty Project table with four columns and the key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Project"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only, from a source that must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        ''' <summary>
        ''' TestId column, an Integer with no constraint from this table.
        ''' </summary>
        Public ReadOnly Property TestIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTestId
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumber
            End Get
        End Property

        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position; FindById returns one by Id.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As ProjectRow
            Get
                Return CType(Me.Rows(index),ProjectRow)
            End Get
        End Property

        Public Event ProjectRowChanged As ProjectRowChangeEventHandler

        Public Event ProjectRowDeleted As ProjectRowChangeEventHandler

        ''' <summary>
        ''' Throws when the new row's Id is DBNull or duplicates one already present.
        ''' </summary>
        Public Overloads Sub AddProjectRow(ByVal row As ProjectRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Primary-key lookup on Id; it returns Nothing for an Id that no row has.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As ProjectRow
            Return CType(Me.Rows.Find(New Object() {Id}),ProjectRow)
        End Function

        ''' <summary>
        ''' Copies the schema without rows. The key on Id comes along, and InitVars rebinds the
        ''' fields.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProjectDataTable = CType(MyBase.Clone,ProjectDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProjectDataTable()
        End Function

        ''' <summary>
        ''' Rebinds four fields by name; a name absent from the copy leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnTestId = MyBase.Columns("TestId")
            Me.columnNumber = MyBase.Columns("Number")
            Me.columnName = MyBase.Columns("Name")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnTestId = New Global.System.Data.DataColumn("TestId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTestId)
            Me.columnNumber = New Global.System.Data.DataColumn("Number", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumber)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            ' Sets the primary key on Id, which AllowDBNull False and Unique True repeat.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row; set Id before adding it.
        ''' </summary>
        Public Function NewProjectRow() As ProjectRow
            Return CType(Me.NewRow,ProjectRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProjectRow(builder)
        End Function

        ''' <summary>
        ''' Makes the base build ProjectRow arrays, which TestRow.GetProjectRows casts to
        ''' ProjectRow().
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProjectRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then ProjectRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ProjectRowChanged(Me, New ProjectRowChangeEvent(CType(e.Row,ProjectRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ProjectRowDeleted(Me, New ProjectRowChangeEvent(CType(e.Row,ProjectRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good.
        ''' </summary>
        Public Sub RemoveProjectRow(ByVal row As ProjectRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TestDataTable
        Inherits Global.System.Data.TypedTableBase(Of TestRow)
        ''' <summary>
        ''' Cached columns; Id is the key, and IsRandomTest is the only Boolean.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnNumber As Global.System.Data.DataColumn
        Private columnName As Global.System.Data.DataColumn
        Private columnIsRandomTest As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty Test table with four columns and the key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Test"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumber
            End Get
        End Property

        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        ''' <summary>
        ''' IsRandomTest column, read through TestRow.IsRandomTest.
        ''' </summary>
        Public ReadOnly Property IsRandomTestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsRandomTest
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position; FindById returns one by Id.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As TestRow
            Get
                Return CType(Me.Rows(index),TestRow)
            End Get
        End Property

        Public Event TestRowChanged As TestRowChangeEventHandler

        Public Event TestRowDeleted As TestRowChangeEventHandler

        ''' <summary>
        ''' Throws for a DBNull or duplicate Id.
        ''' </summary>
        Public Overloads Sub AddTestRow(ByVal row As TestRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Primary-key lookup on Id; it returns Nothing when no test has that Id.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As TestRow
            Return CType(Me.Rows.Find(New Object() {Id}),TestRow)
        End Function

        ''' <summary>
        ''' Copies the schema with the key but no rows; InitVars rebinds the four fields to the
        ''' copy.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TestDataTable = CType(MyBase.Clone,TestDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TestDataTable()
        End Function

        ''' <summary>
        ''' A copied schema missing IsRandomTest leaves that field Nothing, while the others still
        ''' bind.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnNumber = MyBase.Columns("Number")
            Me.columnName = MyBase.Columns("Name")
            Me.columnIsRandomTest = MyBase.Columns("IsRandomTest")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnNumber = New Global.System.Data.DataColumn("Number", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumber)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            ' IsRandomTest is Boolean, so text read into it must parse as a Boolean, such as true
            ' or false.
            Me.columnIsRandomTest = New Global.System.Data.DataColumn("IsRandomTest", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsRandomTest)
            ' Sets the primary key on Id; the two lines after it restate the rule as not-null and
            ' unique.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row with every column DBNull until set.
        ''' </summary>
        Public Function NewTestRow() As TestRow
            Return CType(Me.NewRow,TestRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TestRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            ' This is the row type for arrays of Test rows built by the base.
            Return GetType(TestRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then TestRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TestRowChanged(Me, New TestRowChangeEvent(CType(e.Row,TestRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TestRowDeleted(Me, New TestRowChangeEvent(CType(e.Row,TestRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good.
        ''' </summary>
        Public Sub RemoveTestRow(ByVal row As TestRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TestResultDataTable
        Inherits Global.System.Data.TypedTableBase(Of TestResultRow)
        ''' <summary>
        ''' Cached columns; Id is the auto-numbered key, and TestId, Point and IsSuccess are plain
        ''' columns.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnTestId As Global.System.Data.DataColumn
        Private columnPoint As Global.System.Data.DataColumn
        Private columnIsSuccess As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty TestResult table; InitClass sets up the auto-numbered key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "TestResult"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the auto-numbering and the key are not taken from the
        ''' source, which must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        Public ReadOnly Property TestIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTestId
            End Get
        End Property

        ''' <summary>
        ''' Point column, an Integer; MainForm shows it beside the test name.
        ''' </summary>
        Public ReadOnly Property PointColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPoint
            End Get
        End Property

        Public ReadOnly Property IsSuccessColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsSuccess
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position; MainForm orders results by Id instead, newest first.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As TestResultRow
            Get
                Return CType(Me.Rows(index),TestResultRow)
            End Get
        End Property

        Public Event TestResultRowChanged As TestResultRowChangeEventHandler

        Public Event TestResultRowDeleted As TestResultRowChangeEventHandler

        ''' <summary>
        ''' Throws if the row's Id duplicates an existing one; rows from NewTestResultRow already
        ''' carry a fresh Id.
        ''' </summary>
        Public Overloads Sub AddTestResultRow(ByVal row As TestResultRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Primary-key lookup on Id, which MainForm uses to show a result that has just ended; it
        ''' returns Nothing when no result has that Id.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As TestResultRow
            Return CType(Me.Rows.Find(New Object() {Id}),TestResultRow)
        End Function

        ''' <summary>
        ''' Copies the schema without rows, keeping the key; InitVars rebinds the four fields.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TestResultDataTable = CType(MyBase.Clone,TestResultDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TestResultDataTable()
        End Function

        ''' <summary>
        ''' Rebinds the fields by name; a missing name leaves that field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnTestId = MyBase.Columns("TestId")
            Me.columnPoint = MyBase.Columns("Point")
            Me.columnIsSuccess = MyBase.Columns("IsSuccess")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnTestId = New Global.System.Data.DataColumn("TestId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTestId)
            Me.columnPoint = New Global.System.Data.DataColumn("Point", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPoint)
            Me.columnIsSuccess = New Global.System.Data.DataColumn("IsSuccess", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsSuccess)
            ' True makes Id the primary key, so FindById can search on it.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            ' AutoIncrement with seed 1 and the default step of 1 numbers new rows 1, 2, 3 in an
            ' empty table. Id 0 is never handed out by this numbering, and MainForm's TestEnded
            ' handler skips 0.
            Me.columnId.AutoIncrement = true
            Me.columnId.AutoIncrementSeed = 1
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row that already has the next Id from the auto-numbering; TestId,
        ''' Point and IsSuccess are DBNull until set.
        ''' </summary>
        Public Function NewTestResultRow() As TestResultRow
            Return CType(Me.NewRow,TestResultRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TestResultRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TestResultRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then TestResultRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TestResultRowChanged(Me, New TestResultRowChangeEvent(CType(e.Row,TestResultRow), e.Action))
        End Sub

        ''' <summary>
        ''' Plain RowDeleted handlers run first, then TestResultRowDeleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TestResultRowDeleted(Me, New TestResultRowChangeEvent(CType(e.Row,TestResultRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the result row for good, as Delete followed by AcceptChanges would.
        ''' </summary>
        Public Sub RemoveTestResultRow(ByVal row As TestResultRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TaskResultDataTable
        Inherits Global.System.Data.TypedTableBase(Of TaskResultRow)
        ''' <summary>
        ''' Cached columns; this table has no key, and TaskId, ProjectResultId and TestResultId are
        ''' plain Integer columns.
        ''' </summary>
        Private columnTaskId As Global.System.Data.DataColumn
        Private columnProjectResultId As Global.System.Data.DataColumn
        Private columnTestResultId As Global.System.Data.DataColumn
        Private columnIsSuccess As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty TaskResult table with four columns and no constraint.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "TaskResult"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property TaskIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTaskId
            End Get
        End Property

        Public ReadOnly Property ProjectResultIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjectResultId
            End Get
        End Property

        ''' <summary>
        ''' TestResultId column, an Integer with no constraint from this table.
        ''' </summary>
        Public ReadOnly Property TestResultIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTestResultId
            End Get
        End Property

        Public ReadOnly Property IsSuccessColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsSuccess
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Position is the only typed way to reach a row here, since the table has no key to
        ''' search.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As TaskResultRow
            Get
                Return CType(Me.Rows(index),TaskResultRow)
            End Get
        End Property

        Public Event TaskResultRowChanged As TaskResultRowChangeEventHandler

        Public Event TaskResultRowDeleted As TaskResultRowChangeEventHandler

        ''' <summary>
        ''' With no key, rows may repeat any combination of values; a row of another table, or one
        ''' already added, is still refused.
        ''' </summary>
        Public Overloads Sub AddTaskResultRow(ByVal row As TaskResultRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Copies the schema without rows; InitVars rebinds the four fields.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TaskResultDataTable = CType(MyBase.Clone,TaskResultDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TaskResultDataTable()
        End Function

        ''' <summary>
        ''' Rebinds by name; a missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTaskId = MyBase.Columns("TaskId")
            Me.columnProjectResultId = MyBase.Columns("ProjectResultId")
            Me.columnTestResultId = MyBase.Columns("TestResultId")
            Me.columnIsSuccess = MyBase.Columns("IsSuccess")
        End Sub

        Private Sub InitClass()
            Me.columnTaskId = New Global.System.Data.DataColumn("TaskId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaskId)
            Me.columnProjectResultId = New Global.System.Data.DataColumn("ProjectResultId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectResultId)
            Me.columnTestResultId = New Global.System.Data.DataColumn("TestResultId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTestResultId)
            ' IsSuccess is Boolean. No constraint is added, so two rows for the same TaskId and
            ' TestResultId are both kept.
            Me.columnIsSuccess = New Global.System.Data.DataColumn("IsSuccess", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsSuccess)
        End Sub

        ''' <summary>
        ''' Returns a detached row with DBNull in every column until set.
        ''' </summary>
        Public Function NewTaskResultRow() As TaskResultRow
            Return CType(Me.NewRow,TaskResultRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TaskResultRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            ' Makes the base build TaskResultRow arrays, which the GetTaskResultRows methods of
            ' TestResultRow and ProjectResultRow cast.
            Return GetType(TaskResultRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then TaskResultRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TaskResultRowChanged(Me, New TaskResultRowChangeEvent(CType(e.Row,TaskResultRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TaskResultRowDeleted(Me, New TaskResultRowChangeEvent(CType(e.Row,TaskResultRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good.
        ''' </summary>
        Public Sub RemoveTaskResultRow(ByVal row As TaskResultRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class ProjectResultDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProjectResultRow)
        ''' <summary>
        ''' Cached columns; Id is the auto-numbered key, and TestResultId and ProjectId are plain
        ''' Integer columns.
        ''' </summary>
        Private columnId As Global.System.Data.DataColumn
        Private columnTestResultId As Global.System.Data.DataColumn
        Private columnProjectId As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds the empty ProjectResult table with its auto-numbered key on Id.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProjectResult"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property

        ''' <summary>
        ''' TestResultId column, an Integer with no constraint from this table.
        ''' </summary>
        Public ReadOnly Property TestResultIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTestResultId
            End Get
        End Property

        Public ReadOnly Property ProjectIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjectId
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position; FindById returns one by Id.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As ProjectResultRow
            Get
                Return CType(Me.Rows(index),ProjectResultRow)
            End Get
        End Property

        Public Event ProjectResultRowChanged As ProjectResultRowChangeEventHandler

        Public Event ProjectResultRowDeleted As ProjectResultRowChangeEventHandler

        ''' <summary>
        ''' Throws if the Id duplicates an existing row; a row from NewProjectResultRow already has
        ''' a fresh Id.
        ''' </summary>
        Public Overloads Sub AddProjectResultRow(ByVal row As ProjectResultRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Primary-key lookup on Id; it returns Nothing when no row has that Id.
        ''' </summary>
        Public Function FindById(ByVal Id As Integer) As ProjectResultRow
            Return CType(Me.Rows.Find(New Object() {Id}),ProjectResultRow)
        End Function

        ''' <summary>
        ''' Copies the schema without rows, keeping the key and the numbering; InitVars rebinds the
        ''' three fields.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProjectResultDataTable = CType(MyBase.Clone,ProjectResultDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProjectResultDataTable()
        End Function

        ''' <summary>
        ''' Rebinds three fields by name; a missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnTestResultId = MyBase.Columns("TestResultId")
            Me.columnProjectId = MyBase.Columns("ProjectId")
        End Sub

        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnTestResultId = New Global.System.Data.DataColumn("TestResultId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTestResultId)
            Me.columnProjectId = New Global.System.Data.DataColumn("ProjectId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectId)
            ' True makes Id the primary key that FindById searches.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            ' Numbered from 1 in steps of 1, as in TestResult: the first new row of an empty table
            ' gets 1, the next 2. The two tables number separately, so a ProjectResult Id and a
            ' TestResult Id may be equal without being related.
            Me.columnId.AutoIncrement = true
            Me.columnId.AutoIncrementSeed = 1
            Me.columnId.AllowDBNull = false
            Me.columnId.Unique = true
        End Sub

        ''' <summary>
        ''' Returns a detached row that already carries the next Id; TestResultId and ProjectId are
        ''' DBNull until set.
        ''' </summary>
        Public Function NewProjectResultRow() As ProjectResultRow
            Return CType(Me.NewRow,ProjectResultRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProjectResultRow(builder)
        End Function

        ''' <summary>
        ''' Makes the base build ProjectResultRow arrays, which TestResultRow.GetProjectResultRows
        ''' casts.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProjectResultRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then ProjectResultRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ProjectResultRowChanged(Me, New ProjectResultRowChangeEvent(CType(e.Row,ProjectResultRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ProjectResultRowDeleted(Me, New ProjectResultRowChangeEvent(CType(e.Row,ProjectResultRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good.
        ''' </summary>
        Public Sub RemoveProjectResultRow(ByVal row As ProjectResultRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class IconDataTable
        Inherits Global.System.Data.TypedTableBase(Of IconRow)

        ''' <summary>
        ''' Builds the empty Icon table; InitClass adds nothing, so the table has no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Icon"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Takes table-level settings only; the source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Number of rows held, including rows marked deleted.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(false)>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns a row by position; the rows carry no typed values.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As IconRow
            Get
                Return CType(Me.Rows(index),IconRow)
            End Get
        End Property

        Public Event IconRowChanged As IconRowChangeEventHandler

        Public Event IconRowDeleted As IconRowChangeEventHandler

        ''' <summary>
        ''' Rows are accepted without any column or key check.
        ''' </summary>
        Public Overloads Sub AddIconRow(ByVal row As IconRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Copies the schema without rows; InitVars has no fields to rebind.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As IconDataTable = CType(MyBase.Clone,IconDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New IconDataTable()
        End Function

        ''' <summary>
        ''' There are no column fields to bind, so this does nothing.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        ''' <summary>
        ''' Adds no columns or constraints.
        ''' </summary>
        Private Sub InitClass()
        End Sub

        ''' <summary>
        ''' Returns a detached row with no columns of its own.
        ''' </summary>
        Public Function NewIconRow() As IconRow
            Return CType(Me.NewRow,IconRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New IconRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(IconRow)
        End Function

        ''' <summary>
        ''' Base handlers run first, then IconRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent IconRowChanged(Me, New IconRowChangeEvent(CType(e.Row,IconRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent IconRowDeleted(Me, New IconRowChangeEvent(CType(e.Row,IconRow), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row for good.
        ''' </summary>
        Public Sub RemoveIconRow(ByVal row As IconRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class AnswerMethodRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed table of this row, cached by the constructor so each property reaches its
        ''' column without a cast.
        ''' </summary>
        Private tableAnswerMethod As AnswerMethodDataTable

        ''' <summary>
        ''' Reached only through AnswerMethodDataTable.NewRowFromBuilder. The base constructor has
        ''' already set Me.Table, so the cast to the typed table holds.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAnswerMethod = CType(Me.Table,AnswerMethodDataTable)
        End Sub

        ''' <summary>
        ''' Reads the cell and converts it to Integer. A cell still holding DBNull makes the
        ''' conversion throw InvalidCastException, so the value must be set or read in first.
        ''' </summary>
        Public Property TaskId() As Integer
            Get
                Return CType(Me(Me.tableAnswerMethod.TaskIdColumn),Integer)
            End Get
            Set
                ' Writes through the row indexer, so for a row already in the table the change
                ' raises RowChanged and then AnswerMethodRowChanged.
                Me(Me.tableAnswerMethod.TaskIdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Number as Integer; like the other properties here, it throws on DBNull.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Return CType(Me(Me.tableAnswerMethod.NumberColumn),Integer)
            End Get
            Set
                Me(Me.tableAnswerMethod.NumberColumn) = value
            End Set
        End Property

        Public Property ItemStyle() As Integer
            Get
                Return CType(Me(Me.tableAnswerMethod.ItemStyleColumn),Integer)
            End Get
            Set
                Me(Me.tableAnswerMethod.ItemStyleColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Text is converted to String; DBNull in the cell throws rather than returning Nothing.
        ''' </summary>
        Public Property Text() As String
            Get
                Return CType(Me(Me.tableAnswerMethod.TextColumn),String)
            End Get
            Set
                Me(Me.tableAnswerMethod.TextColumn) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class UpdateInfoRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed UpdateInfo table, cached at construction.
        ''' </summary>
        Private tableUpdateInfo As UpdateInfoDataTable

        ''' <summary>
        ''' Made only through UpdateInfoDataTable.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableUpdateInfo = CType(Me.Table,UpdateInfoDataTable)
        End Sub

        ''' <summary>
        ''' Converts the cell to String; a row whose Version was never set throws on reading.
        ''' </summary>
        Public Property Version() As String
            Get
                Return CType(Me(Me.tableUpdateInfo.VersionColumn),String)
            End Get
            Set
                Me(Me.tableUpdateInfo.VersionColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same as Version: DBNull in FileName throws on reading.
        ''' </summary>
        Public Property FileName() As String
            Get
                Return CType(Me(Me.tableUpdateInfo.FileNameColumn),String)
            End Get
            Set
                Me(Me.tableUpdateInfo.FileNameColumn) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class SectionRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed Section table, cached at construction.
        ''' </summary>
        Private tableSection As SectionDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSection = CType(Me.Table,SectionDataTable)
        End Sub

        ''' <summary>
        ''' Id is the primary key; setting it to a value another row of the table already has throws
        ''' ConstraintException.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableSection.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableSection.IdColumn) = value
            End Set
        End Property

        Public Property Number() As Integer
            Get
                Return CType(Me(Me.tableSection.NumberColumn),Integer)
            End Get
            Set
                Me(Me.tableSection.NumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Name is read as String; DBNull throws.
        ''' </summary>
        Public Property Name() As String
            Get
                Return CType(Me(Me.tableSection.NameColumn),String)
            End Get
            Set
                Me(Me.tableSection.NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets child tasks through the relation named FK_Task_Section. If the table has no
        ''' relation of that name, an empty array is returned instead: New TaskRow(-1) {} has upper
        ''' bound -1 and so length 0.
        ''' </summary>
        Public Function GetTaskRows() As TaskRow()
            If (Me.Table.ChildRelations("FK_Task_Section") Is Nothing) Then
                Return New TaskRow(-1) {}
            Else
                ' The whole array can be cast to TaskRow() because the Task table's GetRowType
                ' makes the base build it as a TaskRow array.
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_Task_Section")),TaskRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class LastUpdateRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed LastUpdate table, cached at construction.
        ''' </summary>
        Private tableLastUpdate As LastUpdateDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLastUpdate = CType(Me.Table,LastUpdateDataTable)
        End Sub

        ''' <summary>
        ''' Converts the cell to Date; DBNull throws, and a value read in must already be a date.
        ''' </summary>
        Public Property ProgramFile() As Date
            Get
                Return CType(Me(Me.tableLastUpdate.ProgramFileColumn),Date)
            End Get
            Set
                Me(Me.tableLastUpdate.ProgramFileColumn) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TaskRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed Task table, cached at construction.
        ''' </summary>
        Private tableTask As TaskDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTask = CType(Me.Table,TaskDataTable)
        End Sub

        ''' <summary>
        ''' Key column; a duplicate Id set on a row in the table throws ConstraintException.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableTask.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableTask.IdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' ProjectId is a plain Integer; DBNull throws on reading.
        ''' </summary>
        Public Property ProjectId() As Integer
            Get
                Return CType(Me(Me.tableTask.ProjectIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTask.ProjectIdColumn) = value
            End Set
        End Property

        Public Property SectionId() As Integer
            Get
                Return CType(Me(Me.tableTask.SectionIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTask.SectionIdColumn) = value
            End Set
        End Property

        Public Property Number() As Integer
            Get
                Return CType(Me(Me.tableTask.NumberColumn),Integer)
            End Get
            Set
                Me(Me.tableTask.NumberColumn) = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.tableTask.NameColumn),String)
            End Get
            Set
                Me(Me.tableTask.NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent project through the relation named FK_Task_Project, or Nothing when no
        ''' Project row matches this row's key values. The setter copies the given project's key
        ''' values into this row's columns of that relation.
        ''' </summary>
        Public Property ProjectRow() As ProjectRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Task_Project")),ProjectRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_Task_Project"))
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent section through FK_Task_Section, read and written the same way as
        ''' ProjectRow.
        ''' </summary>
        Public Property SectionRow() As SectionRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Task_Section")),SectionRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_Task_Section"))
            End Set
        End Property

        ''' <summary>
        ''' Gets answer-method rows through FK_AnswerMethod_Task, or an empty array when the table
        ''' has no relation of that name.
        ''' </summary>
        Public Function GetAnswerMethodRows() As AnswerMethodRow()
            If (Me.Table.ChildRelations("FK_AnswerMethod_Task") Is Nothing) Then
                Return New AnswerMethodRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_AnswerMethod_Task")),AnswerMethodRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class ProjectRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed Project table, cached at construction.
        ''' </summary>
        Private tableProject As ProjectDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProject = CType(Me.Table,ProjectDataTable)
        End Sub

        ''' <summary>
        ''' Key column; setting a duplicate Id on a row in the table throws.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableProject.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableProject.IdColumn) = value
            End Set
        End Property

        Public Property TestId() As Integer
            Get
                Return CType(Me(Me.tableProject.TestIdColumn),Integer)
            End Get
            Set
                Me(Me.tableProject.TestIdColumn) = value
            End Set
        End Property

        Public Property Number() As Integer
            Get
                Return CType(Me(Me.tableProject.NumberColumn),Integer)
            End Get
            Set
                Me(Me.tableProject.NumberColumn) = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.tableProject.NameColumn),String)
            End Get
            Set
                Me(Me.tableProject.NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent test through FK_Project_Test, or Nothing when no Test row matches. The
        ''' setter copies the test's key values into this row.
        ''' </summary>
        Public Property TestRow() As TestRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Project_Test")),TestRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_Project_Test"))
            End Set
        End Property

        ''' <summary>
        ''' Gets the tasks of this project through FK_Task_Project, the same relation
        ''' TaskRow.ProjectRow reads from the other side. Each task returned here therefore reports
        ''' this row as its ProjectRow.
        ''' </summary>
        Public Function GetTaskRows() As TaskRow()
            If (Me.Table.ChildRelations("FK_Task_Project") Is Nothing) Then
                Return New TaskRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_Task_Project")),TaskRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TestRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed Test table, cached at construction.
        ''' </summary>
        Private tableTest As TestDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTest = CType(Me.Table,TestDataTable)
        End Sub

        ''' <summary>
        ''' Key column; a duplicate Id throws once the row is in the table.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableTest.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableTest.IdColumn) = value
            End Set
        End Property

        Public Property Number() As Integer
            Get
                Return CType(Me(Me.tableTest.NumberColumn),Integer)
            End Get
            Set
                Me(Me.tableTest.NumberColumn) = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.tableTest.NameColumn),String)
            End Get
            Set
                Me(Me.tableTest.NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Converts the cell to Boolean; DBNull throws.
        ''' </summary>
        Public Property IsRandomTest() As Boolean
            Get
                Return CType(Me(Me.tableTest.IsRandomTestColumn),Boolean)
            End Get
            Set
                Me(Me.tableTest.IsRandomTestColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the projects of this test through FK_Project_Test, the relation ProjectRow.TestRow
        ''' reads, or an empty array when the relation is absent.
        ''' </summary>
        Public Function GetProjectRows() As ProjectRow()
            If (Me.Table.ChildRelations("FK_Project_Test") Is Nothing) Then
                Return New ProjectRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_Project_Test")),ProjectRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TestResultRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed TestResult table, cached at construction.
        ''' </summary>
        Private tableTestResult As TestResultDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTestResult = CType(Me.Table,TestResultDataTable)
        End Sub

        ''' <summary>
        ''' Auto-numbered key. Rows get their Id when created, and setting it to a value already
        ''' used throws.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableTestResult.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableTestResult.IdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' TestId as Integer; MainForm reaches the test through TestRow rather than through this
        ''' value.
        ''' </summary>
        Public Property TestId() As Integer
            Get
                Return CType(Me(Me.tableTestResult.TestIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTestResult.TestIdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Point as Integer, which MainForm shows as the score; for example, 850 becomes 850点.
        ''' </summary>
        Public Property Point() As Integer
            Get
                Return CType(Me(Me.tableTestResult.PointColumn),Integer)
            End Get
            Set
                Me(Me.tableTestResult.PointColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' IsSuccess as Boolean; DBNull throws.
        ''' </summary>
        Public Property IsSuccess() As Boolean
            Get
                Return CType(Me(Me.tableTestResult.IsSuccessColumn),Boolean)
            End Get
            Set
                Me(Me.tableTestResult.IsSuccessColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent test through FK_TestResult_Test. MainForm reads its Name for the list
        ''' text, and this returns Nothing when the result has no matching test row.
        ''' </summary>
        Public Property TestRow() As TestRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_TestResult_Test")),TestRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_TestResult_Test"))
            End Set
        End Property

        ''' <summary>
        ''' Gets project results through FK_ProjectResult_TestResult, or an empty array when the
        ''' relation is absent.
        ''' </summary>
        Public Function GetProjectResultRows() As ProjectResultRow()
            If (Me.Table.ChildRelations("FK_ProjectResult_TestResult") Is Nothing) Then
                Return New ProjectResultRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_ProjectResult_TestResult")),ProjectResultRow())
            End If
        End Function

        ''' <summary>
        ''' Gets task results through the relation named FK_TestResult_TaskResult, or an empty array
        ''' when it is absent.
        ''' </summary>
        Public Function GetTaskResultRows() As TaskResultRow()
            If (Me.Table.ChildRelations("FK_TestResult_TaskResult") Is Nothing) Then
                Return New TaskResultRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_TestResult_TaskResult")),TaskResultRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TaskResultRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed TaskResult table, cached at construction.
        ''' </summary>
        Private tableTaskResult As TaskResultDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTaskResult = CType(Me.Table,TaskResultDataTable)
        End Sub

        ''' <summary>
        ''' TaskId as Integer; DBNull throws.
        ''' </summary>
        Public Property TaskId() As Integer
            Get
                Return CType(Me(Me.tableTaskResult.TaskIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTaskResult.TaskIdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' ProjectResultId as Integer; DBNull throws.
        ''' </summary>
        Public Property ProjectResultId() As Integer
            Get
                Return CType(Me(Me.tableTaskResult.ProjectResultIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTaskResult.ProjectResultIdColumn) = value
            End Set
        End Property

        Public Property TestResultId() As Integer
            Get
                Return CType(Me(Me.tableTaskResult.TestResultIdColumn),Integer)
            End Get
            Set
                Me(Me.tableTaskResult.TestResultIdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' IsSuccess as Boolean; DBNull throws.
        ''' </summary>
        Public Property IsSuccess() As Boolean
            Get
                Return CType(Me(Me.tableTaskResult.IsSuccessColumn),Boolean)
            End Get
            Set
                Me(Me.tableTaskResult.IsSuccessColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent task through FK_Task_TaskResult, or Nothing when no task matches. The
        ''' setter copies the task's key values into this row.
        ''' </summary>
        Public Property TaskRow() As TaskRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Task_TaskResult")),TaskRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_Task_TaskResult"))
            End Set
        End Property
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class ProjectResultRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed ProjectResult table, cached at construction.
        ''' </summary>
        Private tableProjectResult As ProjectResultDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProjectResult = CType(Me.Table,ProjectResultDataTable)
        End Sub

        ''' <summary>
        ''' Auto-numbered key, filled when the row is created; a duplicate value throws.
        ''' </summary>
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableProjectResult.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableProjectResult.IdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' TestResultId as Integer; DBNull throws.
        ''' </summary>
        Public Property TestResultId() As Integer
            Get
                Return CType(Me(Me.tableProjectResult.TestResultIdColumn),Integer)
            End Get
            Set
                Me(Me.tableProjectResult.TestResultIdColumn) = value
            End Set
        End Property

        Public Property ProjectId() As Integer
            Get
                Return CType(Me(Me.tableProjectResult.ProjectIdColumn),Integer)
            End Get
            Set
                Me(Me.tableProjectResult.ProjectIdColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent project through FK_ProjectResult_Project, or Nothing when no project
        ''' matches.
        ''' </summary>
        Public Property ProjectRow() As ProjectRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_ProjectResult_Project")),ProjectRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_ProjectResult_Project"))
            End Set
        End Property

        ''' <summary>
        ''' Gets task results through FK_TaskResult_ProjectResult, or an empty array when the
        ''' relation is absent.
        ''' </summary>
        Public Function GetTaskResultRows() As TaskResultRow()
            If (Me.Table.ChildRelations("FK_TaskResult_ProjectResult") Is Nothing) Then
                Return New TaskResultRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_TaskResult_ProjectResult")),TaskResultRow())
            End If
        End Function
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class IconRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The typed Icon table, cached at construction; the table has no columns, so the row has
        ''' no typed properties.
        ''' </summary>
        Private tableIcon As IconDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableIcon = CType(Me.Table,IconDataTable)
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class AnswerMethodRowChangeEvent
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' The row the event is about, already typed.
        ''' </summary>
        Private eventRow As AnswerMethodRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Stores the row and the action passed from the table's OnRowChanged or OnRowDeleted; both
        ''' are read-only afterwards.
        ''' </summary>
        Public Sub New(ByVal row As AnswerMethodRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As AnswerMethodRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' The kind of change, such as Add, Change or Delete, passed on unchanged from the base
        ''' event.
        ''' </summary>
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class UpdateInfoRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As UpdateInfoRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the UpdateInfo row and the action given by the table.
        ''' </summary>
        Public Sub New(ByVal row As UpdateInfoRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As UpdateInfoRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class SectionRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As SectionRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the Section row and the action given by SectionDataTable.
        ''' </summary>
        Public Sub New(ByVal row As SectionRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As SectionRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class LastUpdateRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As LastUpdateRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the LastUpdate row and the action given by the table.
        ''' </summary>
        Public Sub New(ByVal row As LastUpdateRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As LastUpdateRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class TaskRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TaskRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the Task row and the action given by TaskDataTable.
        ''' </summary>
        Public Sub New(ByVal row As TaskRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As TaskRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class ProjectRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ProjectRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the Project row and the action given by ProjectDataTable.
        ''' </summary>
        Public Sub New(ByVal row As ProjectRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ProjectRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class TestRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TestRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the Test row and the action given by TestDataTable.
        ''' </summary>
        Public Sub New(ByVal row As TestRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As TestRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class TestResultRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TestResultRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Holds the TestResult row and the action given by TestResultDataTable.
        ''' </summary>
        Public Sub New(ByVal row As TestResultRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As TestResultRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Partial Public Class TaskResultRowChangeEvent

        ''' <summary>
        ''' Stores the task-result row and the action raised by TaskResultDataTable.
        ''' </summary>
        Public Sub New(ByVal row As TaskResultRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
