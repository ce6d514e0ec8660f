Option Strict Off
Option Explicit On

''' <summary>
''' The row being painted and the brushes it is painted with; a CellPaint handler may replace the
''' brushes before the cell is drawn.
''' </summary>
Public Class MyDGCellEventArgs
    Inherits EventArgs

    Public Row As Integer
    Public BackBrush As Brush
    Public ForeBrush As Brush

    Public Sub New(ByVal iRow As Integer, ByVal bBackBrush As Brush, ByVal bForeBrush As Brush)
        Row = iRow
        BackBrush = bBackBrush
        ForeBrush = bForeBrush
    End Sub
End Class

''' <summary>
''' Text column whose cells are painted with the brushes the OnCellPaint handler chooses.
''' </summary>
Public Class MyTextBoxColumn
    Inherits DataGridTextBoxColumn

    Public Event OnCellPaint As CellPaint

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim e As New MyDGCellEventArgs(rowNum, backBrush, foreBrush)
        RaiseEvent OnCellPaint(Me, e)
        MyBase.Paint(g, bounds, source, rowNum, e.BackBrush, e.ForeBrush, alignToRight)
    End Sub
End Class

''' <summary>
''' Check box column whose cells are painted with the brushes the OnCellPaint handler chooses.
''' </summary>
Public Class MyBoolColumn
    Inherits DataGridBoolColumn

    Public Event OnCellPaint As CellPaint

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim e As New MyDGCellEventArgs(rowNum, backBrush, foreBrush)
        RaiseEvent OnCellPaint(Me, e)
        MyBase.Paint(g, bounds, source, rowNum, e.BackBrush, e.ForeBrush, alignToRight)
    End Sub
End Class

''' <summary>
''' Column edited through a drop-down list: ColumnComboBox takes the place of the text box while
''' a cell is edited, and its text is written back to the row when the edit ends.
''' </summary>
Public Class DataGridComboBoxColumn
    Inherits DataGridTextBoxColumn

    Public ColumnComboBox As ComboBox
    Private m_Source As CurrencyManager
    Private m_RowNum As Integer
    Private m_Editing As Boolean

    Public Sub New()
        ColumnComboBox = New ComboBox
        ColumnComboBox.Visible = False
        AddHandler ColumnComboBox.Leave, AddressOf ComboLeave
        AddHandler ColumnComboBox.SelectionChangeCommitted, AddressOf ComboChanged
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        If [readOnly] Or Me.ReadOnly Or Not cellIsVisible Then Exit Sub
        m_Source = source
        m_RowNum = rowNum
        m_Editing = True
        ColumnComboBox.Parent = Me.TextBox.Parent
        ColumnComboBox.Location = Me.TextBox.Location
        ColumnComboBox.Width = Me.TextBox.Width
        ColumnComboBox.Text = Me.TextBox.Text
        Me.TextBox.Visible = False
        ColumnComboBox.Visible = True
        ColumnComboBox.BringToFront()
        ColumnComboBox.Focus()
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        If m_Editing Then
            m_Editing = False
            SetColumnValueAtRow(dataSource, rowNum, ColumnComboBox.Text)
            ColumnComboBox.Visible = False
            Invalidate()
        End If
        Return MyBase.Commit(dataSource, rowNum)
    End Function

    Private Sub ComboChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_Editing Then
            SetColumnValueAtRow(m_Source, m_RowNum, ColumnComboBox.Text)
            Me.TextBox.Text = ColumnComboBox.Text
            OnValueChanged(ColumnComboBox.Text)
        End If
    End Sub

    Private Sub ComboLeave(ByVal sender As Object, ByVal e As EventArgs)
        If m_Editing Then
            m_Editing = False
            SetColumnValueAtRow(m_Source, m_RowNum, ColumnComboBox.Text)
            Invalidate()
        End If
        ColumnComboBox.Visible = False
    End Sub

    ''' <summary>
    ''' Called with the new cell text after a pick in the drop-down.
    ''' </summary>
    Protected Overridable Sub OnValueChanged(ByVal sText As String)
    End Sub
End Class

''' <summary>
''' Drop-down column painted with the OnCellPaint brushes. The resistance column is told the
''' voltage column (SetVoltageFrequencyColumns); a new resistance then offers that resistance's
''' voltages (Resistance_Voltages) in the voltage column.
''' </summary>
Public Class MyComboBoxColumn
    Inherits DataGridComboBoxColumn

    Public Event OnCellPaint As CellPaint
    Private m_VoltageColumn As Integer = -1
    Private m_FrequencyColumn As Integer = -1

    Public Sub SetVoltageFrequencyColumns(ByVal iVoltageColumn As Integer, ByVal iFrequencyColumn As Integer)
        m_VoltageColumn = iVoltageColumn
        m_FrequencyColumn = iFrequencyColumn
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim e As New MyDGCellEventArgs(rowNum, backBrush, foreBrush)
        RaiseEvent OnCellPaint(Me, e)
        MyBase.Paint(g, bounds, source, rowNum, e.BackBrush, e.ForeBrush, alignToRight)
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal sText As String)
        If m_VoltageColumn < 0 Or Me.DataGridTableStyle Is Nothing Then Exit Sub
        If Resistance_Voltages Is Nothing OrElse Not Resistance_Voltages.ContainsKey(sText) Then Exit Sub
        Dim voltageColumn As DataGridComboBoxColumn = TryCast(Me.DataGridTableStyle.GridColumnStyles(m_VoltageColumn), DataGridComboBoxColumn)
        If voltageColumn Is Nothing Then Exit Sub
        voltageColumn.ColumnComboBox.DataSource = Split(ConvertToString(Resistance_Voltages.Item(sText)), vbTab)
    End Sub
End Class
