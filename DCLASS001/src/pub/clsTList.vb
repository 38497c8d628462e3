Option Strict On
Option Explicit On
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace pub
#Region " =====clsTList===== "
Public Class clsTList
    ''' <summary>
    ''' Binds the cached 参数表 rows whose CS_TypeName matches, showing CS_ParaName. CS_ParaCode
    ''' becomes the value only when bValueField is True; otherwise each item's value equals its
    ''' text.
    ''' </summary>
    Public Sub SetDropDownList(ByVal dsCsbIn As srvCache.dsCsb, ByVal ddlIn As DropDownList, ByVal TypeName As String, Optional ByVal bValueField As Boolean = False)
        '从Cache中获取常数
        ddlIn.DataSource = dsCsbIn.参数表.Select("CS_TypeName='" & TypeName & "'")
        ddlIn.DataMember = "参数表"
        ddlIn.DataTextField = "CS_ParaName"           '将数值类型定义成中文含义
        If bValueField Then
            ddlIn.DataValueField = "CS_ParaCode"
        End If
        ddlIn.DataBind()
        ' A blank item is appended after binding and selected, so the list opens with nothing
        ' chosen.
        ddlIn.Items.Add("")
        ddlIn.SelectedValue = ""

    End Sub
    ''' <summary>
    ''' Same filter and text column as SetDropDownList, with the blank item appended but not
    ''' selected and no separate value column.
    ''' </summary>
    Public Sub SetListBox(ByVal dsCsbIn As srvCache.dsCsb, ByVal lbxIn As ListBox, ByVal TypeName As String)
        '从Cache中获取常数
        lbxIn.DataSource = dsCsbIn.参数表.Select("CS_TypeName='" & TypeName & "'")
        lbxIn.DataMember = "参数表"
        lbxIn.DataTextField = "CS_ParaName"           '将数值类型定义成中文含义
        lbxIn.DataBind()
        lbxIn.Items.Add("")
    End Sub

    ''' <summary>
    ''' Shows every 员工信息 row by 姓名 with no blank entry. The value falls back to the name.
    ''' </summary>
    Public Sub SetUserDropDownList(ByVal dsRyxxIn As DataSet, ByVal ddlIn As DropDownList)
        ddlIn.DataSource = dsRyxxIn
        ddlIn.DataMember = "员工信息"
        ddlIn.DataTextField = "姓名"
        ddlIn.DataBind()
    End Sub

    '#################################################################
    ' name: SetTreeFirDropDownList
    ' process:  设置树状下拉列表
    '#################################################################
    Public Sub SetTreeFirDropDownList(ByVal dsAllTree As srvCache.dsWdxx, ByVal ddlIn As DropDownList)
        Dim ds As New srvCache.dsWdxx
        ' The selected rows are merged into a new typed dataset so they can be read by index
        ' through the typed 标题 and 节点ID properties.
        ds.Merge(dsAllTree.文档信息.Select("父节点ID='00'"))
        Dim i As Integer
        Dim LstItem As ListItem
        For i = 0 To ds.文档信息.Count - 1
            LstItem = New ListItem
            LstItem.Text = ds.文档信息(i).标题
            LstItem.Value = ds.文档信息(i).节点ID
            If LstItem.Value.StartsWith("99") = False Then
                ddlIn.Items.Add(LstItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the list and puts "请选择" first, then adds the children of strFirst. strFirst is
    ''' normally the value picked from the first-level list.
    ''' </summary>
    Public Sub SetTreeSecDropDownList(ByVal dsAllTree As srvCache.dsWdxx, ByVal strFirst As String, ByVal ddlIn As DropDownList)
        Dim ds As New srvCache.dsWdxx
        ds.Merge(dsAllTree.文档信息.Select("父节点ID='" + strFirst + "'"))
        ddlIn.Items.Clear()
        ddlIn.Items.Add("请选择")
        Dim i As Integer
        Dim LstItem As ListItem
        For i = 0 To ds.文档信息.Count - 1
            LstItem = New ListItem
            LstItem.Text = ds.文档信息(i).标题
            LstItem.Value = ds.文档信息(i).节点ID
            ddlIn.Items.Add(LstItem)
        Next
    End Sub
    ''' <summary>
    ''' Same as the second level, one step down: the children of strSecond, after a "请选择"
    ''' placeholder.
    ''' </summary>
    Public Sub SetTreeThrDropDownList(ByVal dsAllTree As srvCache.dsWdxx, ByVal strSecond As String, ByVal ddlIn As DropDownList)
        Dim ds As New srvCache.dsWdxx
        ds.Merge(dsAllTree.文档信息.Select("父节点ID='" + strSecond + "'"))
        ddlIn.Items.Clear()
        ddlIn.Items.Add("请选择")
        Dim i As Integer
        Dim LstItem As ListItem
        For i = 0 To ds.文档信息.Count - 1
            LstItem = New ListItem
            LstItem.Text = ds.文档信息(i).标题
            LstItem.Value = ds.文档信息(i).节点ID
            ddlIn.Items.Add(LstItem)
        Next
    End Sub

End Class
#End Region

End Namespace
