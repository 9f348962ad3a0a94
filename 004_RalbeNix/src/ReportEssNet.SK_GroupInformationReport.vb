Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet
	
	Public Sub SK_GroupInformationReport(ByVal myform As Object, ByVal constring As Object, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Object, ByVal cdt2 As Object, ByVal P_Party As Object, ByVal P_Fields As Object, ByVal LoginOperator As Object, ByVal RptMenuPath As Object, ByVal RptLegend As Object)
		On Error Resume Next
		Dim mStatus As Object
		Dim mCLS As New clsPmsErrorLog
		Dim Con As New ADODB.Connection
		Con.Open(constring)
		Dim TDt1 As String
		Dim Msg As String
		Dim i As Integer
		Dim LnCount As Integer
		Dim mProcessBar As Integer
		Dim rs As New ADODB.Recordset
		
		If mStatus = 0 Then
			myform.Show()
		Else
			myform.Hide()
		End If
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
		myform.Label3.Text = "PARTY INFORMATION REPORT"
		
		myform.Text = "|| A/c Information Report Listing ||"
		myform.MSHFlexGrid1.Rows = 2
		myform.MSHFlexGrid1.set_Cols(1)
		myform.MSHFlexGrid1.FixedRows = 1
		
		rs = Nothing
		rs = New ADODB.Recordset
		rs.Open("Select " & P_Fields & " From Party Where Val(Pcode) In (" & P_Party & ") Order By Pname", Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
		LnCount = rs.AbsolutePosition
		Dim P_FieldArr() As String
		Dim FieldsLength As Long
		Dim FieldNames As Long
		FieldNames = LnCount
		TDt1 = "Party Information Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		If Val(FieldNames) = 1 Then
			mProcessBar = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", TDt1)
		ElseIf SK_ModGlobal.pmsProcessStatus(mProcessBar, "") = True Then 
			If rs.State = 1 Then rs.Close()
			rs = Nothing
			Con.Close()
			Exit Sub
		End If
		Msg = "Gathering Information....."
		myform.MSHFlexGrid1.Recordset = rs
		myform.MSHFlexGrid1.set_ColAlignmentFixed(1)
		Dim FGCols As Integer
		P_FieldArr = Split(P_Fields, ",")
		FieldsLength = myform.MSHFlexGrid1.get_Cols()
		FGCols = myform.MSHFlexGrid1.get_Cols() - 1
		For i = 0 To FGCols Step 1
			If myform.MSHFlexGrid1.get_TextMatrix(0, i) = "PNAME" Then
				myform.MSHFlexGrid1.set_TextMatrix(0,i, "PARTY NAME")
				myform.MSHFlexGrid1.set_ColWidth(i, 3000)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
				myform.MSHFlexGrid1.set_ColPosition(i, 0)
				If myform.MSHFlexGrid1.get_Cols() > 1 Then myform.mshflexgrid1.fixedrows = 1
			ElseIf myform.MSHFlexGrid1.get_TextMatrix(0, i) = "PCODE" Then 
				myform.MSHFlexGrid1.set_TextMatrix(0,i, "NO")
				myform.MSHFlexGrid1.set_ColWidth(i, 1500)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
			ElseIf myform.MSHFlexGrid1.get_TextMatrix(0, i) = "ADDRESS" Then 
				myform.MSHFlexGrid1.set_TextMatrix(0,i, P_FieldArr(i))
				myform.MSHFlexGrid1.set_ColWidth(i, 3000)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
			ElseIf myform.MSHFlexGrid1.get_TextMatrix(0, i) = "ADDRESS2" Then 
				myform.MSHFlexGrid1.set_TextMatrix(0,i, P_FieldArr(i))
				myform.MSHFlexGrid1.set_ColWidth(i, 3000)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
				
			ElseIf myform.MSHFlexGrid1.get_TextMatrix(0, i) = "BSTNO" Then 
				myform.MSHFlexGrid1.set_TextMatrix(0,i, "TINVAT")
				myform.MSHFlexGrid1.set_ColWidth(i, 1600)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
			Else
				
				myform.MSHFlexGrid1.set_TextMatrix(0,i, P_FieldArr(i))
				myform.MSHFlexGrid1.set_ColWidth(i, 1600)
				myform.MSHFlexGrid1.set_ColAlignment(i, 1)
			End If
		Next 
		
		If IsNothing(rs) = False Then
			If rs.State = 1 Then
				rs.Close()
			End If
			rs = Nothing
		End If
		SK_ModGlobal.pmsCloseProcess(mProcessBar)

		SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		myform = Nothing
		Con.Close()
		rs = Nothing
		GC.Collect()
	End Sub
	
	
End Class
