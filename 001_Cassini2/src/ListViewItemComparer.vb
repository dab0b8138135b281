' Sorts ListView rows by comparing the text of one sub-item column. ListViewItemComparer1 always
' does an ascending string comparison. ListViewItemComparer picks a string, numeric or date
' comparison for each call, and then applies the sort order. It takes the comparison from the
' per-column mode table when that table covers the current column, and from Mode otherwise.
' Assigning the current column to Column again flips the order, so one instance can toggle between
' ascending and descending.
Imports System.Windows.Forms
Imports System.Collections

''' <summary>
''' Compares the given column with culture-aware String.Compare, ascending only; x and y must be
''' ListViewItem instances with at least column+1 sub-items.
''' </summary>
Public Class ListViewItemComparer1
    Implements IComparer
    Private _column As Integer

    Public Sub New(ByVal col As Integer)
        _column = col
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim returnVal As Integer = -1
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)

        returnVal = [String].Compare(itemX.SubItems(_column).Text, itemY.SubItems(_column).Text)

        Return returnVal
    End Function
End Class

Public Class ListViewItemComparer
    Implements IComparer

    Public Enum ComparerMode As Integer
        [String] = 0
        [Integer] = 1
        DateTime = 2
    End Enum

#Region "Variables"
    Private _column As Integer
    Private _order As SortOrder
    Private _mode As ComparerMode
    ''' <summary>
    ''' Optional mode for each column index, read in Compare; columns at or past its end fall back
    ''' to _mode.
    ''' </summary>
    Private _columnModes() As ComparerMode
    Private _cancel As Boolean = False
#End Region

#Region "Properties"

    Public Property Cancel() As Boolean
        Get
            Return _cancel
        End Get
        Set(ByVal Value As Boolean)
            _cancel = Value
        End Set
    End Property

    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal Value As Integer)
            ' Reassigning the current column flips the order: with Ascending at column 2, setting
            ' Column = 2 gives Descending, while a different column keeps the order and None is
            ' never toggled.
            If _column = Value Then
                If _order = SortOrder.Ascending Then
                    _order = SortOrder.Descending
                ElseIf _order = SortOrder.Descending Then
                    _order = SortOrder.Ascending
                End If
            End If
            _column = Value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return _order
        End Get
        Set(ByVal Value As SortOrder)
            _order = Value
        End Set
    End Property

    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(ByVal Value As ComparerMode)
            _mode = Value
        End Set
    End Property

    Public WriteOnly Property ColumnModes() As ComparerMode()
        Set(ByVal Value As ComparerMode())
            _columnModes = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal col As Integer, ByVal ord As SortOrder, ByVal cmod As ComparerMode)
        _column = col
        _order = ord
        _mode = cmod
    End Sub

    Public Sub New()
        ' Defaults give an ascending string sort on the first column.
        _column = 0
        _order = SortOrder.Ascending
        _mode = ComparerMode.[String]
    End Sub

#End Region

#Region "IComparer methods"

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = 0
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)

        ' While Cancel is set, no sub-item is read and every pair compares equal.
        If _cancel Then Return 0

        Dim currentMode As ComparerMode = _mode
        If Not _columnModes Is Nothing AndAlso _columnModes.Length > _column Then
            ' The column's own mode applies to this comparison only; Mode keeps the caller's choice.
            currentMode = _columnModes(_column)
        End If

        Select Case currentMode
            Case ComparerMode.Integer
                ' Val reads an empty or non-numeric cell (a song without a track number) as 0, and
                ' comparing, unlike subtracting, can't overflow.
                result = Val(itemX.SubItems(_column).Text).CompareTo(Val(itemY.SubItems(_column).Text))
                Exit Select
            Case ComparerMode.DateTime
                ' Date.Parse uses the current culture and throws on text it cannot read as a date,
                ' so every cell of a DateTime column must hold a date.
                result = DateTime.Compare(Date.Parse(itemX.SubItems(_column).Text), Date.Parse(itemY.SubItems(_column).Text))
                Exit Select
            Case ComparerMode.String
                result = [String].Compare(itemX.SubItems(_column).Text, itemY.SubItems(_column).Text)
                Exit Select
        End Select

        ' Descending negates the result, so a String.Compare of -1 becomes 1 and larger text comes
        ' first; None makes every pair compare equal.
        If _order = SortOrder.Descending Then
            result = -result
        ElseIf _order = SortOrder.None Then
            result = 0
        End If
        Return result

    End Function

#End Region

End Class
