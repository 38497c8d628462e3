Option Strict Off
Option Explicit On
Imports System.Data.Odbc
Imports System.Windows.Forms
Namespace pub
Public Class clsTCombo

	'绑定CombBox数据源

    Sub SetComboBox(ByVal dsCsbIn As srvCache.dsCsb, ByVal cbxIn As ComboBox, ByVal TypeName As String)
        Dim dv As DataView

        ' Single quotes are doubled so the filter stays valid, e.g. a'b becomes
        ' CS_TypeName='a''b'; the sort is empty and only current rows are kept, so deleted rows
        ' never appear.
        dv = New DataView(dsCsbIn.参数表, "CS_TypeName='" & Replace(TypeName, "'", "''") & "'", "", DataViewRowState.CurrentRows)
        ' The list shows CS_ParaName, and SelectedValue returns CS_ParaCode.
        With cbxIn
            .DataSource = dv
            .DisplayMember = "CS_ParaName"
            .ValueMember = "CS_ParaCode"
        End With
    End Sub

End Class
End Namespace
