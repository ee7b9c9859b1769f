' Shows one section's number, name and a result bar for a test, and forwards clicks of its study
' button as an event carrying the test and section rows. Assigning Section fills the number and
' name labels. Value, MaxValue and ValidPoint pass straight through to the result bar and store
' nothing here. The parent sets Test and Section before a click so the event has both rows.
Imports System.ComponentModel

Public Class SectionBar

    Public Class StudyButtonClickEventArgs
        Inherits EventArgs

        Private ReadOnly _test As MosDataSet.TestRow
        Private ReadOnly _section As MosDataSet.SectionRow

        Public Sub New(test As MosDataSet.TestRow, section As MosDataSet.SectionRow)
            _test = test
            _section = section
        End Sub

        Public ReadOnly Property Test As MosDataSet.TestRow
            Get
                Return _test
            End Get
        End Property

        Public ReadOnly Property Section As MosDataSet.SectionRow
            Get
                Return _section
            End Get
        End Property
    End Class

    Public Event StudyButton_Clicked(sender As Object, e As StudyButtonClickEventArgs)

    Private _test As MosDataSet.TestRow
    Private _section As MosDataSet.SectionRow
    Private _skillNumber As Integer
    Private _skillName As String

    Property Test As MosDataSet.TestRow
        Get
            Return _test
        End Get
        Set(value As MosDataSet.TestRow)
            _test = value
        End Set
    End Property

    Property Section As MosDataSet.SectionRow
        Get
            Return _section
        End Get
        Set(value As MosDataSet.SectionRow)
            _section = value
            ' The value must not be Nothing, because its Number and Name are read here to refresh
            ' both labels.
            SkillNumber = value.Number
            SkillName = value.Name
        End Set
    End Property


    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DefaultValue(1)>
    Property SkillNumber As Integer
        Get
            Return _skillNumber
        End Get
        Set(ByVal value As Integer)
            ' The label is only rewritten when the number actually changes.
            If _skillNumber = value Then Return
            _skillNumber = value
            SkillNumberLabel.Text = value.ToString()
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DefaultValue("")>
    Property SkillName As String
        Get
            Return _skillName
        End Get
        Set(ByVal value As String)
            ' In Visual Basic a Nothing string compares equal to "", so setting "" on a fresh bar
            ' returns here and leaves the label untouched.
            If _skillName = value Then Return
            _skillName = value
            SkillNameLabel.Text = value
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DefaultValue(100)>
    Public Property Value As Integer
        Get
            ' No range check happens here; the result bar receives the raw number.
            Return ResultPointBar.Value
        End Get
        Set(value As Integer)
            ResultPointBar.Value = value
        End Set
    End Property

    Public Property MaxValue As Integer
        Get
            Return ResultPointBar.MaxValue
        End Get
        Set(value As Integer)
            ResultPointBar.MaxValue = value
        End Set
    End Property

    Public Property ValidPoint As Integer
        Get
            Return ResultPointBar.ValidPoint
        End Get
        Set(value As Integer)
            ResultPointBar.ValidPoint = value
        End Set
    End Property


    Private Sub StudyButton_Click(sender As Object, e As EventArgs) Handles StudyButton.Click
        ' Test and Section are read at click time, so the event carries whatever rows were
        ' assigned last.
        RaiseEvent StudyButton_Clicked(Me, New StudyButtonClickEventArgs(Test, Section))
    End Sub
End Class
