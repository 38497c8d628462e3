Imports PCLASS_B001
Imports PCLASS_C001
Public Class clsTCombo
	''' <summary>
	''' cbxIn is late-bound and needs Items and Text. Matching parameter names are added in table
	''' order, and strAdd is always appended last, even when empty. Text is then cleared so nothing
	''' shows as chosen.
	''' </summary>
	Private Sub SetCsbComboBox(ByVal dsCsbIn As dsCsb, ByVal cbxIn As Object, ByVal TypeName As String, ByVal strAdd As String)
		Dim i As Integer
		Dim MyRow As dsCsb.参数表Row
		Dim rows() As DataRow
		cbxIn.Items.clear()
		rows = dsCsbIn.参数表.Select("CS_TypeName='" & TypeName & "'")
		For i = 0 To rows.Length - 1
			MyRow = rows(i)
			cbxIn.Items.Add(MyRow.CS_ParaName)
		Next
		cbxIn.Items.add(strAdd)
		cbxIn.text = ""
	End Sub
	Private Sub SetUserComboBox(ByVal dsUserIn As dsUser, ByVal cbxIn As Object, ByVal strAdd As String)
		Dim Myrow As dsUser.USERSRow
		cbxIn.Items.clear()
		' Every user row is listed, with no filter.
		For Each Myrow In dsUserIn.USERS
			cbxIn.Items.Add(Myrow.USER_ID)
		Next
		cbxIn.Items.add(strAdd)
		cbxIn.Text = ""
	End Sub

	Sub SetComboBox(ByVal dsCsbIn As dsCsb, ByVal cbxIn As Object, ByVal TypeName As String)
		call SetCsbComboBox(dsCsbIn, cbxIn, TypeName, "")
	End Sub
	Sub SetComboBoxAddAll(ByVal dsCsbIn As dsCsb, ByVal cbxIn As Object, ByVal TypeName As String)
		' Gives the same list, with the extra all entry appended after the names.
		call SetCsbComboBox(dsCsbIn, cbxIn, TypeName, "全部")
	End Sub
	Sub setUserIdComboBox(ByVal dsUserIn As dsUser, ByVal cbxIn As Object)
		' The empty strAdd still leaves a blank final item in the list.
		call SetUserComboBox(dsUserIn, cbxIn, "")
	End Sub
	Sub setUserIdComboBoxAddAll(ByVal dsUserIn As dsUser, ByVal cbxIn As Object)
		call SetUserComboBox(dsUserIn, cbxIn, "全部")
	End Sub

End Class
