''' <summary>
''' Sorts the rows of a ListView by one column, as its ListViewItemSorter. A click on a column
''' header sorts by that column; a second click on the same column reverses the order.
''' Cells that both read as numbers compare as numbers, cells that both read as dates compare as
''' dates, all others as text without regard to case.
''' </summary>
Public Class cls_DALSATRO_ListViewSorter
    Implements System.Collections.IComparer

    Private WithEvents m_ListView As ListView
    Private m_iColumn As Integer = 0
    Private m_SortOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.Ascending

    Public Sub New(ByVal lv As ListView)
        m_ListView = lv
    End Sub

    Public Property ListViewRef As ListView
        Get
            Return m_ListView
        End Get
        Set(ByVal value As ListView)
            m_ListView = value
        End Set
    End Property

    ''' <summary>
    ''' Index of the column sorted by.
    ''' </summary>
    Public Property Column As Integer
        Get
            Return m_iColumn
        End Get
        Set(ByVal value As Integer)
            m_iColumn = value
        End Set
    End Property

    ''' <summary>
    ''' None leaves the rows in the order they were added.
    ''' </summary>
    Public Property SortOrder As System.Windows.Forms.SortOrder
        Get
            Return m_SortOrder
        End Get
        Set(ByVal value As System.Windows.Forms.SortOrder)
            m_SortOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Makes this the list's sorter and sorts its rows again, e.g. after rows were added.
    ''' </summary>
    Public Sub ReInitSorter()
        If m_ListView Is Nothing Then Exit Sub
        If m_ListView.ListViewItemSorter IsNot Me Then
            m_ListView.ListViewItemSorter = Me
        End If
        m_ListView.Sort()
    End Sub

    Private Sub m_ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles m_ListView.ColumnClick
        If e.Column = m_iColumn Then
            If m_SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                m_SortOrder = System.Windows.Forms.SortOrder.Descending
            Else
                m_SortOrder = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            m_iColumn = e.Column
            m_SortOrder = System.Windows.Forms.SortOrder.Ascending
        End If
        ReInitSorter()
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If m_SortOrder = System.Windows.Forms.SortOrder.None Then Return 0

        Dim sX As String = fkt_CellText(CType(x, ListViewItem))
        Dim sY As String = fkt_CellText(CType(y, ListViewItem))
        Dim iResult As Integer
        Dim dX, dY As Double
        Dim dtX, dtY As Date

        If Double.TryParse(sX, dX) AndAlso Double.TryParse(sY, dY) Then
            iResult = dX.CompareTo(dY)
        ElseIf Date.TryParse(sX, dtX) AndAlso Date.TryParse(sY, dtY) Then
            iResult = dtX.CompareTo(dtY)
        Else
            iResult = String.Compare(sX, sY, StringComparison.CurrentCultureIgnoreCase)
        End If

        If m_SortOrder = System.Windows.Forms.SortOrder.Descending Then iResult = -iResult
        Return iResult
    End Function

    Private Function fkt_CellText(ByVal item As ListViewItem) As String
        If item Is Nothing OrElse m_iColumn < 0 OrElse m_iColumn >= item.SubItems.Count Then Return ""
        Return item.SubItems(m_iColumn).Text
    End Function

End Class
