' Checks the calculated-column formulas of the table at A4:H26 on the named sheet. The table is
' located in each workbook by its reference range, both column lists must have the same length,
' and columns are paired by position. A column passes when neither side has a calculated formula,
' or when both do and the work formula equals the answer's text or one of the listed equivalent
' forms.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_4_2
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "セール商品リスト"
	Private Const TargetAddress As String = "A4:H26"
	''' <summary>
	''' Shared list built on first read, holding equivalent arrangements of the same calculation
	''' from the 定価 and 割引率 columns, including the forms written with 100% instead of 1.
	''' </summary>
	Private Shared _expectedFormulaList As List(Of String)
	Private ReadOnly Property ExpectedFormulaList As List(Of String)
		Get
			If _expectedFormulaList Is Nothing Then
				_expectedFormulaList = New List(Of String)
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]*(1-セール商品一覧[[#This Row],[割引率]])")
				_expectedFormulaList.Add("(1-セール商品一覧[[#This Row],[割引率]])*セール商品一覧[[#This Row],[定価]]")
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-(セール商品一覧[[#This Row],[割引率]]*セール商品一覧[[#This Row],[定価]])")
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-(セール商品一覧[[#This Row],[定価]]*セール商品一覧[[#This Row],[割引率]])")
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-セール商品一覧[[#This Row],[割引率]]*セール商品一覧[[#This Row],[定価]]")
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-セール商品一覧[[#This Row],[定価]]*セール商品一覧[[#This Row],[割引率]]")
				_expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]*(100%-セール商品一覧[[#This Row],[割引率]])")
				_expectedFormulaList.Add("(100%-セール商品一覧[[#This Row],[割引率]])*セール商品一覧[[#This Row],[定価]]")
			End If
			Return _expectedFormulaList
		End Get
	End Property
	''' <summary><para>
	'''	問題に取り組む部分の検証
	'''</para></summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		Dim workTables = WorkDocument.GetTables(workSheetIndex)
		' Tables are matched by exact reference text, so a table whose range differs from A4:H26
		' is not found and the step fails.
		Dim workTable As Table = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
		Dim answerTables = AnswerDocument.GetTables(answerSheetIndex)
		Dim answerTable As Table = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
		If workTable Is Nothing Then
			Return False
		End If
		Dim workColumns = workTable.TableColumns.Elements(Of TableColumn)()
		Dim answerColumns = answerTable.TableColumns.Elements(Of TableColumn)()
		' Columns are compared by position, the i-th work column against the i-th answer column,
		' so equal counts are required first.
		If workColumns.Count <> answerColumns.Count Then
			Return False

		Else
			For i As Integer = 0 To workColumns.Count - 1
				Dim workCalculatedColumnFormula = workColumns(i).CalculatedColumnFormula
				Dim answerCalculatedColumnFormula = answerColumns(i).CalculatedColumnFormula
				If answerColumns(i).CalculatedColumnFormula Is Nothing Then
					If workColumns(i).CalculatedColumnFormula Is Nothing Then
						' どちらも存在しない場合は何もしない
					Else
						Return False
					End If
				Else
					If workColumns(i).CalculatedColumnFormula Is Nothing Then
						Return False
					Else
						Dim workFormula As String = workCalculatedColumnFormula.InnerText
						Dim answerFormula As String = answerCalculatedColumnFormula.InnerText

						' The comparison uses the exact InnerText, so a formula written in an
						' arrangement that is neither the answer's nor in the list does not pass.
						If workFormula = answerFormula Then

						ElseIf ExpectedFormulaList.Contains(workFormula) Then

						Else

							Return False
						End If
					End If
				End If
			Next

		End If
		Return True

	End Function

End Class
