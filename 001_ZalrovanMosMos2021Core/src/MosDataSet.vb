Partial Public Class MosDataSet
    Inherits Global.System.Data.DataSet

    Partial Public Class TaskResultRowChangeEvent
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' This is the row whose change is reported. eventAction tells whether it was added,
        ''' changed, deleted, committed or rolled back.
        ''' </summary>
        Private eventRow As TaskResultRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Read-only, so a handler can inspect the reported row but cannot swap it for another row
        ''' through this property.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Row() As TaskResultRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Handlers usually branch on this value, for example acting on Add or Change and ignoring
        ''' Commit, before they touch the row's columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Generated event data for changes to ProjectResult rows.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class ProjectResultRowChangeEvent
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Set once by the constructor and afterwards only read through Row, so the event reports
        ''' the same row to every handler that receives it.
        ''' </summary>
        Private eventRow As ProjectResultRow

        ''' <summary>
        ''' Holds the DataRowAction given at construction; a value such as Delete tells the handler
        ''' the row is being removed rather than edited.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Stores both arguments without checking them, so a Nothing row is accepted here and later
        ''' handed back unchanged by Row.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public Sub New(ByVal row As ProjectResultRow, ByVal action As Global.System.Data.DataRowAction)
            ' EventArgs carries no data of its own, so all of this event's state lives in the two
            ' fields assigned next.
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Row() As ProjectResultRow
            Get
                ' Gives back exactly the row passed to the constructor.
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Generated event data for changes to Icon rows, with the same shape as the ProjectResult
    ''' version.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Class IconRowChangeEvent
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Follows the same pattern as the ProjectResult event: assigned in the constructor and
        ''' only read afterwards through Row.
        ''' </summary>
        Private eventRow As IconRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Neither argument is validated, so whatever row and action the caller supplies are what
        ''' handlers see.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public Sub New(ByVal row As IconRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Row() As IconRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                ' Returns the action recorded at construction; it does not change if the row is
                ' modified later.
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sorts answer methods with Nothing first, then by Number, then by ItemStyle on ties. For
    ''' example, (Number 2, ItemStyle 3) follows (2, 1), and both follow any row with Number 1.
    ''' </summary>
    Public Class AnswerMethodCompareByItemStyle
        Implements IComparer(Of AnswerMethodRow)

        ''' <summary>
        ''' The comparer keeps no state, so one instance can be reused for any number of sorts.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns a negative value when x belongs first, zero when the two tie, and a positive
        ''' value when y belongs first, which is the contract List.Sort relies on.
        ''' </summary>
        Public Function Compare(ByVal x As AnswerMethodRow, ByVal y As AnswerMethodRow) As Integer Implements IComparer(Of AnswerMethodRow).Compare
            ' Two Nothing rows compare equal, which keeps the ordering consistent for Sort.
            If x Is Nothing AndAlso y Is Nothing Then
                Return 0
            Else
                ' A Nothing x with a non-Nothing y gives -1, so missing rows gather at the front;
                ' the mirrored case below gives 1.
                If x Is Nothing Then
                    Return -1
                Else
                    If y Is Nothing Then
                        Return 1
                    Else
                        ' ItemStyle is only consulted when the Numbers are equal.
                        Dim result As Integer = x.Number.CompareTo(y.Number)
                        ' With Numbers 4 and 4 the result is 0 and ItemStyle settles the order;
                        ' with 4 and 7 the result is negative and ItemStyle is never read.
                        If result = 0 Then
                            ' Two rows that match on both Number and ItemStyle return 0 here and
                            ' count as equal.
                            Return x.ItemStyle.CompareTo(y.ItemStyle)
                        Else
                            ' Callers should read only the sign of this value, because CompareTo
                            ' does not promise that it is exactly -1 or 1.
                            Return result
                        End If
                    End If
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Orders tasks by Number alone, with Nothing first. List.Sort is not stable, so tasks with
    ''' equal Numbers may come out in any order.
    ''' </summary>
    Public Class TaskNumberCompare
        Implements IComparer(Of TaskRow)

        ''' <summary>
        ''' Like the answer-method comparer, it holds no fields, so a single shared instance can be
        ''' used.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' For rows numbered 3, 1 and 2 plus one Nothing, a sort with this comparer yields Nothing,
        ''' 1, 2, 3.
        ''' </summary>
        Public Function Compare(ByVal x As TaskRow, ByVal y As TaskRow) As Integer Implements IComparer(Of TaskRow).Compare
            If x Is Nothing AndAlso y Is Nothing Then
                Return 0
            Else
                If x Is Nothing Then
                    ' Any Nothing x is placed ahead of a real row, matching the Nothing-first rule
                    ' of the answer-method comparer.
                    Return -1
                Else
                    If y Is Nothing Then
                        Return 1
                    Else
                        ' No secondary key is consulted, so two tasks with the same Number return
                        ' 0 whatever their other columns hold.
                        Return x.Number.CompareTo(y.Number)
                    End If
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' These are the handler signatures for the typed row-change events. Each handler receives
    ''' the sender and event data that carry the row and the action.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub AnswerMethodRowChangeEventHandler(ByVal sender As Object, ByVal e As AnswerMethodRowChangeEvent)

    ''' <summary>
    ''' Takes the sender and an IconRowChangeEvent, whose Row and Action hold the values given to
    ''' its constructor.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub IconRowChangeEventHandler(ByVal sender As Object, ByVal e As IconRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub LastUpdateRowChangeEventHandler(ByVal sender As Object, ByVal e As LastUpdateRowChangeEvent)

    ''' <summary>
    ''' Receives a ProjectResultRowChangeEvent, so a handler reads the ProjectResult row and its
    ''' DataRowAction from the event argument.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub ProjectResultRowChangeEventHandler(ByVal sender As Object, ByVal e As ProjectResultRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub ProjectRowChangeEventHandler(ByVal sender As Object, ByVal e As ProjectRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub SectionRowChangeEventHandler(ByVal sender As Object, ByVal e As SectionRowChangeEvent)

    ''' <summary>
    ''' Receives a TaskResultRowChangeEvent, which exposes its row and action only through read-only
    ''' properties.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub TaskResultRowChangeEventHandler(ByVal sender As Object, ByVal e As TaskResultRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub TaskRowChangeEventHandler(ByVal sender As Object, ByVal e As TaskRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub TestResultRowChangeEventHandler(ByVal sender As Object, ByVal e As TestResultRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub TestRowChangeEventHandler(ByVal sender As Object, ByVal e As TestRowChangeEvent)

    ''' <summary>
    ''' A method must match this exact signature, an Object sender followed by an
    ''' UpdateInfoRowChangeEvent, to be used as this delegate.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>
    Public Delegate Sub UpdateInfoRowChangeEventHandler(ByVal sender As Object, ByVal e As UpdateInfoRowChangeEvent)
End Class
