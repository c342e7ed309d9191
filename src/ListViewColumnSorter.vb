' Orders two ListView rows by the text of a single sub-item column for list sorting. Callers set
' SortColumn, Order and the two mode flags before a sort, and Compare reads them on every call. By
' default text is compared ignoring case. bDatum parses the cells as dates, and bAuchNegativ
' without bDatum parses them as integers. The chosen result is then kept or negated according to
' Order.
Imports System.Windows.Forms, System.Collections

Public Class ListViewColumnSorter : Implements IComparer

	Private ColumnToSort As Integer
	Private OrderOfSort As SortOrder
	Private ObjectCompare As CaseInsensitiveComparer

    Private _bDatum As Boolean
    Private _bAuchNegativ As Boolean

    Property bDatum() As Boolean
        Get
            Return (_bDatum)
        End Get
        Set(ByVal Value As Boolean)
            _bDatum = Value
        End Set
    End Property

    Property bAuchNegativ() As Boolean
        Get
            Return (_bAuchNegativ)
        End Get
        Set(ByVal Value As Boolean)
            _bAuchNegativ = Value
        End Set
    End Property

	Public Sub New()
		ColumnToSort = 0
		' While Order remains None, Compare reports every pair as equal.
		OrderOfSort = SortOrder.None
		ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    ''' <summary>
    ''' Both arguments must be ListViewItem objects that have a sub-item at ColumnToSort.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim iCompareResult As Integer
        Dim ListViewX As ListViewItem
        Dim ListViewY As ListViewItem

        ListViewX = CType(x, ListViewItem)
        ListViewY = CType(y, ListViewItem)

        ' If both flags are set, bDatum wins and dates are compared.
        If Me._bDatum = False AndAlso Me._bAuchNegativ = False Then

            iCompareResult = ObjectCompare.Compare(ListViewX.SubItems(ColumnToSort).Text, ListViewY.SubItems(ColumnToSort).Text)

        ElseIf Me._bDatum = True Then

            Dim dx As DateTime
            Dim dY As DateTime

            ' Cell text that cannot be converted to a date makes CType throw InvalidCastException
            ' instead of sorting.
            dx = CType(ListViewX.SubItems(ColumnToSort).Text, Date)
            dY = CType(ListViewY.SubItems(ColumnToSort).Text, Date)

            If dx < dY Then
                iCompareResult = -1
            ElseIf dx > dY Then
                iCompareResult = 1
            Else
                iCompareResult = 0
            End If

        Else

            Dim ix As Integer
            Dim iY As Integer

            ' Numeric comparison orders "2" before "10", whereas the text comparison above puts
            ' "10" first.
            ix = CType(ListViewX.SubItems(ColumnToSort).Text, Integer)
            iY = CType(ListViewY.SubItems(ColumnToSort).Text, Integer)

            If ix < iY Then
                iCompareResult = -1
            ElseIf ix > iY Then
                iCompareResult = 1
            Else
                iCompareResult = 0
            End If

        End If

        If OrderOfSort = SortOrder.Ascending Then

            Return iCompareResult

        ElseIf OrderOfSort = SortOrder.Descending Then

            ' Negating inverts the ordering, so a result of 1 becomes -1 and equal rows stay 0.
            Return (-iCompareResult)

        Else

            'Return equal if not assending or descending
            Return 0

        End If

    End Function

    Public Property SortColumn() As Integer
        Get
            Return ColumnToSort
        End Get

        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set

    End Property

    Public Property Order() As SortOrder
        Get
            Return OrderOfSort
        End Get

        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set

    End Property

 End Class
