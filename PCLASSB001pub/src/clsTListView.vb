''' <summary>
''' ListView 列表:设置列标题和列宽,追加一行。
''' </summary>
Public Class clsTListView
    ''' <summary>
    ''' Existing columns are replaced, not added to. iWidths needs at least as many entries as
    ''' strTitles, or the indexing throws.
    ''' </summary>
    Public Sub SetListViewTitle(ByVal lvwIn As ListView, ByVal strTitles() As String, ByVal iWidths() As Integer)
        lvwIn.View = View.Details
        lvwIn.Columns.Clear()
        For i As Integer = 0 To strTitles.Length - 1
            lvwIn.Columns.Add(strTitles(i), iWidths(i), HorizontalAlignment.Left)
        Next
    End Sub

    Public Sub AddListViewValue(ByVal lvwIn As ListView, ByVal strValues() As String)
        ' The strings fill the columns in order, and the first one becomes the item text.
        lvwIn.Items.Add(New ListViewItem(strValues))
    End Sub
End Class
