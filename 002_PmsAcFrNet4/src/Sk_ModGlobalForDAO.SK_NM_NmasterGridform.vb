Imports System.Windows.Forms
Imports System.Drawing.ColorTranslator
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports DateFormatDll
Imports System.Drawing
Imports AxMSHierarchicalFlexGridLib
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Drawing.Color

Partial Module Sk_ModGlobalForDAO

    Public Sub SK_NM_NmasterGridform()
        Dim K_Rows, K_Add, K_New
        Dim Rs As New ADODB.Recordset
        On Error Resume Next

        Dim frm = Sk_FrmNmaster
        frm.Label1.Text = ""
        Call SK_NM_Resizenmastergrid("User's Dictionary Detail On Form")

        ' Quotes in the form name are doubled so names with an apostrophe still make a valid SQL
        ' literal.
        Rs.Open("Select Ndetail From NMaster" & " " & "Where FName = '" & Replace(Frmname, "'", "''") & "' Order by Ndetail", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        If Rs.RecordCount > 0 Then
            ' Filling starts at the grid's last existing row, so it holds the first record; a
            ' 2-row grid with 5 records gets Rows = 6 and fills rows 1 to 5.
            K_Rows = frm.MSHFlexGrid1.Rows - 1
            K_Add = Rs.RecordCount
            K_New = K_Rows + K_Add
            frm.MSHFlexGrid1.Rows = K_New
            Do While Rs.EOF = False
                frm.MSHFlexGrid1.set_TextMatrix(K_Rows, 0, Rs.Fields(0).Value)
                Rs.MoveNext()
                K_Rows = K_Rows + 1
            Loop
        End If
        Rs.Close()
        ' OLE colour &HFF00 is pure green; it only affects the current cell.
        frm.MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00&)
    End Sub
    Public Sub SK_NM_NmasterGridAll()
        Dim K_Rows, K_Add, K_New
        Dim Rs As New ADODB.Recordset
        On Error Resume Next
        Dim frm = Sk_FrmNmaster
        frm.Label1.Text = ""
        Call SK_NM_Resizenmastergrid("User's Dictionary Detail All")
        ' Serial numbers up to 50000 and from 50001 up are two separate ranges; this list, the
        ' master list and SK_Newnmastersno all depend on that boundary.
        Rs.Open("Select Ndetail From NMaster WHERE SNO <= 50000 Order by Ndetail", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        If Rs.RecordCount > 0 Then
            K_Rows = frm.MSHFlexGrid1.Rows - 1
            K_Add = Rs.RecordCount
            K_New = K_Rows + K_Add
            frm.MSHFlexGrid1.Rows = K_New
            Do While Rs.EOF = False
                frm.MSHFlexGrid1.set_TextMatrix(K_Rows, 0, Rs.Fields(0).Value)
                Rs.MoveNext()
                K_Rows = K_Rows + 1
            Loop
        End If
        Rs.Close()
        frm.MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00&)
    End Sub
    Public Sub SK_Newnmastersno()
        On Error Resume Next
        Dim Rs As New ADODB.Recordset, K_Sno
        ' Serials are compared as numbers through val, so the highest value is found numerically
        ' rather than alphabetically.
        Rs.Open("Select max(val(sno)) From Nmaster WHERE val(sno) <=50000", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        K_Sno = Rs.Fields(0).Value
        Rs.Close()
        ' The next serial is the highest plus one, e.g. 120 gives 121; a result of zero or less
        ' starts numbering at 1.
        If Not IsDBNull(K_Sno) AndAlso K_Sno > 0 Then
            NDsno = K_Sno + 1
        Else
            NDsno = 1
        End If
    End Sub
    Public Sub SK_NM_NmasterGridAll_Master()
        Dim K_Rows, K_Add, K_New
        On Error Resume Next
        Dim frm = Sk_FrmNmaster
        frm.Label1.Text = ""
        Call SK_NM_Resizenmastergrid("User's Dictionary Detail Master")
        Dim Rs As New ADODB.Recordset
        Rs.Open("Select Ndetail From NMaster where sno >=50001 Order by Ndetail", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        ' The count is read before MoveFirst, and it decides whether any rows are added.
        K_Add = Rs.RecordCount
        Rs.MoveFirst()
        If K_Add > 0 Then
            K_Rows = frm.MSHFlexGrid1.Rows - 1
            K_Add = Rs.RecordCount
            K_New = K_Rows + K_Add
            frm.MSHFlexGrid1.Rows = K_New
            Do While Rs.EOF = False
                frm.MSHFlexGrid1.set_TextMatrix(K_Rows, 0, Rs.Fields(0).Value)
                Rs.MoveNext()
                K_Rows = K_Rows + 1
            Loop
        End If
        Rs.Close()
        frm.MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00&)
    End Sub
    Public Sub Form11Clear()
        On Error Resume Next
        Dim Msh = Form11
        Dim X, Y
        For X = 0 To Msh.MSHFlexGrid1.Rows - 1
            For Y = 0 To Msh.MSHFlexGrid1.Cols - 1
                Msh.MSHFlexGrid1.TextMatrix(X, Y) = ""
            Next
        Next
        Msh.MSHFlexGrid1.Rows = 2
        Msh.MSHFlexGrid1.ClearStructure()
    End Sub
    Public Sub K_MOPDETAIL_MULTI_YEAR(ByRef K_Mno As Object, ByRef target As AxMSHFlexGrid)
        On Error Resume Next
        Dim J, Pwd, V, I
        Dim Mdb As Database = Db
        target.Visible = True
        target.BringToFront()
        Dim ODb() As Database, MfileName() As String, Rs As Microsoft.Office.Interop.Access.Dao.Recordset, TotalMFiles As Int16
        Rs = Mdb.OpenRecordset("select datafile from companylist order by datafile desc", RecordsetTypeEnum.dbOpenDynaset)
        If Rs.RecordCount > 0 Then
            ' A DAO dynaset only counts the rows visited so far, so it moves to the last row
            ' before reading RecordCount and then returns to the first.
            Rs.MoveLast(0)
            TotalMFiles = Rs.RecordCount
            Rs.MoveFirst()
            ReDim MfileName(TotalMFiles - 1)
            ReDim ODb(TotalMFiles - 1)
            I = -1
            While Rs.EOF = False
                I += 1
                ' Each yearly file is expected in WArea under its companylist name with an .accdb
                ' extension.
                MfileName(I) = WArea & Rs.Fields("datafile").Value & ".accdb"
                Rs.MoveNext()
            End While
        End If
        Rs.Close()
        If TotalMFiles > 0 Then
            For V = 0 To UBound(ODb)
                ' Every yearly file is opened shared and writable with the same password string,
                ' and stays open until all queries have run.
                ODb(V) = DAODBEngine.Workspaces(0).OpenDatabase(MfileName(V), False, False, ";pwd=" & Pwd)
            Next
        End If
        With target
            ' Setting Rows and Cols to zero wipes the grid before the header row is rebuilt.
            .Rows = 0
            .Cols = 0
            .Rows = 1
            .Cols = 6
            .set_TextMatrix(0, 0, "MNO")
            .set_TextMatrix(0, 1, "M DATE")
            .set_TextMatrix(0, 2, "CH NO")
            .set_TextMatrix(0, 3, "CH DATE")
            .set_TextMatrix(0, 4, "BANK NAME")
            .set_TextMatrix(0, 5, "PAYABLE AT")
            For J = 0 To .Cols - 1
                target.set_ColAlignment(J, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                target.set_ColWidth(J, 1500)
            Next
            target.set_ColWidth(0, 1200)
            target.set_ColWidth(1, 1200)
        End With
        Dim SQL As String = ""
        ' The JR-, MR- and VR- prefixes show which table each row came from. The same SQL runs on
        ' the current file and on each yearly file, so all of them need these three tables and
        ' columns.
        SQL = "select 'JR-' & JOURNAL.mno,journal.mdate,journal.mopno,journal.mopdate,journal.mopbank,journal.moppay from JOURNAL where mopno='" & Replace(K_Mno, "'", "''") & "' UNION ALL SELECT  'MR-' & [money].mno,[money].mdate,[money].mopno,[money].mopdate,[money].mopbank,[money].moppay from [MONEY] where [MONEY].mopno='" & Replace(K_Mno, "'", "''") & "' UNION ALL SELECT  'VR-' & voucher.mno,voucher.mdate,voucher.mopno,voucher.mopdate,voucher.mopbank,voucher.moppay from VOUCHER  where VOUCHER.mopno='" & Replace(K_Mno, "'", "''") & "'"
        Rs = Mdb.OpenRecordset(SQL, RecordsetTypeEnum.dbOpenDynaset)
        Dim K
        ' A nonzero dynaset count is enough here, because RecordCount is at least 1 once any row
        ' exists.
        If Rs.RecordCount > 0 Then
            Do While Rs.EOF = False
                target.Rows = target.Rows + 1
                K = target.Rows - 1
                target.set_TextMatrix(K, 0, Rs.Fields(0).Value)
                target.set_TextMatrix(K, 1, Rs.Fields("mdate").Value)
                target.set_TextMatrix(K, 2, Rs.Fields("mopno").Value)
                target.set_TextMatrix(K, 3, Rs.Fields("mopdate").Value)
                target.set_TextMatrix(K, 4, Rs.Fields("mopbank").Value)
                target.set_TextMatrix(K, 5, Rs.Fields("moppay").Value)
                Rs.MoveNext()
            Loop
        End If
        If TotalMFiles > 0 Then
            For V = 0 To UBound(ODb)
                ' The previous recordset is closed before the variable is reused for the next
                ' file.
                Rs.Close()
                Rs = ODb(V).OpenRecordset(SQL, RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then
                    Do While Rs.EOF = False
                        target.Rows = target.Rows + 1
                        K = target.Rows - 1
                        target.set_TextMatrix(K, 0, Rs.Fields(0).Value)
                        target.set_TextMatrix(K, 1, Rs.Fields("mdate").Value)
                        target.set_TextMatrix(K, 2, Rs.Fields("mopno").Value)
                        target.set_TextMatrix(K, 3, Rs.Fields("mopdate").Value)
                        target.set_TextMatrix(K, 4, Rs.Fields("mopbank").Value)
                        target.set_TextMatrix(K, 5, Rs.Fields("moppay").Value)
                        Rs.MoveNext()
                    Loop
                End If
            Next
            Rs.Close()
            For V = 0 To UBound(ODb)
                ODb(V).Close()
                ODb(V) = Nothing
            Next
        Else
            Rs.Close()
        End If
        ' At least one data row is kept because FixedRows = 1 needs more than one row.
        If target.Rows = 1 Then target.Rows = 2
        target.FixedRows = 1
        ' Sorting runs once, after the rows from every file are in, so entries from different
        ' years end up in one order.
        Call K_CustomDateSort14_08_08(target, 1, 0)
        target.Focus()
    End Sub
    Public Function Sk_ShowProgressWnd(Optional ByRef P_MaxPrg As Integer = 0, Optional ByRef P_CurrPrg As Integer = 0, Optional ByRef P_Caption As String = "", Optional ByRef P_Narration As Object = Nothing, Optional ByRef OwnerForm As Object = Nothing, Optional ByRef asDisableFormWhileProgress As Boolean = True, Optional ByRef ImageSet As Short = 1, Optional ByRef BackGroundImage As Short = 6, Optional ByRef FontColor As String = "&H8000000F")
        On Error Resume Next
        'Handle for Multiple Same Request on Prg Wnd.
        Dim Rtn, frm
        If Rtn >= 0 Then

        Else
            Exit Function
        End If

        frm.Picture = Nothing : Application.DoEvents()
        frm.Picture = frm.ImageList3.ListImages(BackGroundImage).Picture
        frm.Label1.ForeColor = FontColor
        frm.Label2.ForeColor = FontColor
        frm.Label3.ForeColor = FontColor
        frm.lblImageSet.text = ImageSet
        Application.DoEvents()
        If OwnerForm Is Nothing = False Then
            If asDisableFormWhileProgress = True Then
                OwnerForm.Enabled = False
            Else
                OwnerForm.Enabled = True
            End If
        End If
        frm.Timer1.Enabled = True
        frm.Label1.text = "" : frm.Label1.text = P_Caption
        frm.Check1.Value = 0
        frm.Label2.text = "" : frm.Label2.text = P_Narration
        If OwnerForm Is Nothing = False Then
            frm.WhatsThisMode()
            frm.Show(, OwnerForm)
        Else
            frm.Show()
        End If
        Rtn = -1

    End Function

End Module
