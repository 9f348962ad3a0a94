Imports System.Data.SqlClient
Imports System.Math
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Settles the period, collects the chosen types, series and companies, and then runs the
    ''' datewise report.
    ''' </summary>
    Function SaleReportBillCopyByPartyCustomIIDatewise_Main(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date)
        On Error Resume Next
        Dim cnt, cnt1 As Object
        Dim str, billtype, billtypeh, billnoh, billnooh, colh, coloh, colSerh, colSeroh, colpcodeh, dkt, dkto, colcountryh, colcountryoh, frmcaption As String
        Dim cnt2, cnt3, cnt4 As Integer
        Dim pname, pcode, zp, colsegment, tblselectpartyh, tblselectpartyoh, billnoh1, billnooh1, selectedpartyitems, selectedpartyitemsov1, selectedpartyitemsov, selPartyitm1, selPartyitm2 As String
        Dim rstTemp As ADODB.Recordset
        Dim lpStr As String
        Dim selstatus As String = ""

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim PrintDuplicate As String
        Dim db As New ADODB.Connection
        db.Open(constring, "", "", -1)
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            rstTemp = New ADODB.Recordset
            lpStr = "SELECT yearfrom, yearto,prefix From company"
            rstTemp.Open(lpStr, db, 3, -1, -1)
            ' A time of exactly midnight, which is how an unset Date prints, counts as no date, so
            ' the company's financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rstTemp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rstTemp.Fields("yearto").Value
                cdt1.AddDays(1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rstTemp.Close()

            ' A return of 5 ends the function without running the report.
            cnt4 = Sk_CallDateDialog(constring, 0)
            If cnt4 = 5 Then
                db.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cnt4 = Sk_CallDateDialog(constring, 0)
                If cnt4 = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If

        End If


        cddt1 = cdt1
        cddt2 = cdt2

        tblselectpartyh = "|SL|SALE, PURCHASE, DEBIT NOTE, CREDIT NOTE, STOCK SHORTAGE ,STOCK SURPLUS"
        colh = "Select type"
        coloh = "5000"
        billtype = "1"

        billtypeh = "SELECT seriesname FROM billseries"
        colSerh = "Select Bill Series Type"

        billnoh = "select party.pname,party.pcode from party WHERE party.accounttype=2 order by pname"
        billnooh = "Company Name, Company Code"
        colpcodeh = "4000,2000"
        colcountryh = "1,1"

        frmcaption = "Select Invoice / Bill Series/ Company"

        SK_LoadCusparty(tblselectpartyh, 1, colh, coloh, billtype, 1, db, 0, "", "", billtypeh, 0, colSerh, coloh, billtype, 1, db, billnoh, 0, billnooh, colpcodeh, colcountryh, 1, db, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frmcaption, "", "", False)

        ' Ticking the reject box jumps past the report run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            db.Close()
            GoTo skipck
        End If


        ' A single row means the grid holds only its header, so there is nothing to pick.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            db.Close()
            Exit Function
        End If

        Dim cnttyp As Object

        'select status
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "1"
            Else
                selstatus = selstatus + ",1"
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "2"
            Else
                selstatus = selstatus + ",2"
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "3"
            Else
                selstatus = selstatus + ",3"
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(4, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "4"
            Else
                selstatus = selstatus + ",4"
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(5, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "5"
            Else
                selstatus = selstatus + ",5"
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(6, 1) = 1 Then
            If selstatus.Length = 0 Then
                selstatus = "6"
            Else
                selstatus = selstatus + ",6"
            End If

        End If
        ' With no type ticked there is no query to run.
        If selstatus.Length = 0 Then
            MsgBox("Please Select Type !", MsgBoxStyle.Information)
            SK_FrmCusparty.Close()
            db.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            SK_FrmCusparty.Close()
            db.Close()
            Exit Function
        End If
        Dim cntseries1, cntseries2 As Integer
        'find selected series count
        For cnttyp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnttyp, 1) = 1 Then
                If selectedpartyitems = "" Then
                    selectedpartyitems = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnttyp, 2) & "'"
                Else
                    selectedpartyitems = selectedpartyitems & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnttyp, 2) & "'"
                End If

                cntseries1 = cntseries1 + 1
                cntseries2 = cntseries2 + 1
            End If
        Next
        ' When no series is ticked, every series row is used.
        If cntseries2 = 0 Then
            For cnttyp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If selectedpartyitems = "" Then
                    selectedpartyitems = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnttyp, 2) & "'"
                Else
                    selectedpartyitems = selectedpartyitems & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnttyp, 2) & "'"
                End If

                cntseries1 = cntseries1 + 1
            Next
        End If
        ' The reset keeps the company tick count apart from the series count.
        cntseries2 = 0
        ' The list starts at "0", so ticked column 3 values are appended after it. For example,
        ' ticking 12 and 15 gives "0,12,15".
        Dim strserieso As String = "0"
        For cnttyp = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnttyp, 1) = 1 Then
                If strserieso = "" Then
                    strserieso = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnttyp, 3)
                Else
                    strserieso = strserieso & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnttyp, 3)
                End If

                cntseries1 = cntseries1 + 1
                cntseries2 = cntseries2 + 1
            End If
        Next
        ' When no company is ticked, every company row is used.
        If cntseries2 = 0 Then
            For cnttyp = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If strserieso = "" Then
                    strserieso = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnttyp, 3)
                Else
                    strserieso = strserieso & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnttyp, 3)
                End If

                cntseries1 = cntseries1 + 1
            Next
        End If
        ' The picker and connection are closed before the report runs, because the report opens
        ' its own connection from constring.
        SK_FrmCusparty.Close()
        db.Close()

        SaleReportBillCopyByPartyCustomIIDatewise(myform, constring, cdt1, cdt2, selstatus, selectedpartyitems, strserieso)
skipck:

    End Function

End Class
