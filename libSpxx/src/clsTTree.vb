Imports System.Windows.Forms

Public Class clsTTree
    Public Sub SetCsbTreeView(ByVal dsCsbIn As dsCsb, ByVal tvIn As TreeView, _
                       ByVal TypeName As String)
        Dim xRow As dsCsb.参数表Row
        ' Nodes(0) below refers to the first root node, so the parameter names land under this
        ' node only when the tree starts empty.
        tvIn.Nodes.Add("所有类别")
        For Each xRow In dsCsbIn.参数表.Select("CS_TypeName='" + TypeName + "'")
            tvIn.Nodes(0).Nodes.Add(xRow.CS_ParaName)
        Next
        ' Always added last, after every parameter whose CS_TypeName equals TypeName.
        tvIn.Nodes(0).Nodes.Add("其它")
    End Sub
End Class
