Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

#Region "PartyOutStanding"

    Function SK_PartyOutStandingReport_Main_g20072019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement jumps to the handler at the end, which closes the connection and
        ' passes the error on to the caller.
        On Error GoTo PartyOutStandingError
        Dim CnGlobal As New ADODB.Connection
        CnGlobal.Open(constring)

        Dim rsCompany As ADODB.Recordset
        Dim InvType As Integer
        Dim PartyStr As String
        Dim PartyStrf1 As String
        Dim Reptparty As Integer
        Dim OneLineSpace As Integer
        Dim includeOpening As Integer
        Dim includejournal As Integer
        Dim includeCrnote As Integer
        Dim BillSeriesname As String
        Dim I As Object
        Dim partycount As Integer
        Dim ChkCount As Integer
        Dim ChkCount1 As Integer
        Dim ChkCount2 As Integer

        Dim SQLstring As String
        Dim DepGrVal As Object
        Dim DateCaption As String
        Dim Party_Retention As Integer
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""

        ' The working dates go into the shared cdt1 and cdt2 fields, and every later check and
        ' format uses those fields.
        cdt1 = cddt1
        cdt2 = cddt2

        Dim d1 As Date
        '   Accept dates if date report date universe is used....
        If Not UseReportDateUniv Then
            rsCompany = New ADODB.Recordset
            SQLstring = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(SQLstring, CnGlobal, CursorTypeEnum.adOpenStatic)

            ' An unset Date equals midnight of its default day, so comparing with "12:00:00 AM"
            ' treats an unfilled date as missing; the company's yearfrom and yearto then become
            ' the period.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = CDate(rsCompany.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rsCompany.Fields("yearto").Value)
                cdt1.AddDays(1)
                d1 = CDate(rsCompany.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                ' Both dates were valid, so the caller's period is kept as given.
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()

            ' A dialog result of 5 leaves without a report or history entry, and the function
            ' returns Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then CnGlobal.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then CnGlobal.Close() : Exit Function
            End If
        End If
        ' Both the MM/dd/yyyy strings and the Date values are passed on and kept in the history
        ' row.
        Dim dtstr10 As String = Format(cdt1, "MM/dd/yyyy")
        Dim dtstr11 As String = Format(cdt2, "MM/dd/yyyy")



        ' cddt1 and cddt2 are ByVal, so this does not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2

        '      *******************************************************
        '     Call Sk_Customerpartyfilter to Get filtered Customer Parties
        '      *******************************************************


        Dim Flag1 As String, Sqlstr1 As String, Caption1 As String, COL As String, GridWidth As String, GridHead As String
        Dim COL1 As String, GridWidth1 As String
        Dim Caption3 As String, Sqlstr4 As String, Caption4 As String, COL4 As String, GridWidth4 As String, COl3 As String, GridWidth3 As String

        Dim Flag3 As String, filtstr1 As String, GridHead3 As String


        Caption1 = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        Flag1 = "SELECT"
        COL1 = "3000"
        GridWidth1 = "1"
        Sqlstr1 = "Select Pname,pcode,city From Party Where accounttype = (1) Order By pname"
        GridHead = "M.S.R NAME,PCODE,CITY"
        GridWidth = "2700,1,2000"
        COL = "1,1,1"

        Caption3 = "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDE JOURNAL,INCLUDE CREDIT NOTE"
        Flag3 = "SELECT"
        COl3 = "3000"
        GridWidth3 = "1"
        Sqlstr4 = "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries WHERE SERIESNAME<>''" & " ORDER BY SeriesName"
        GridHead3 = "BILL-SERIES"
        COL4 = "3000"
        GridWidth4 = "1"

        filtstr1 = "Select Invoice Type/ MSR Name/ Bill Series"

        Sk_LoadCusparty(Caption1, 1, Flag1, COL1, GridWidth1, 1, CnGlobal, 0, "", "", Sqlstr1, 0, _
                                 GridHead, GridWidth, COL, 1, CnGlobal, Caption3, 1, Flag3, COl3, GridWidth3, _
                        1, CnGlobal, Sqlstr4, 0, GridHead3, COL4, GridWidth4, 1, CnGlobal, "Party Outstandings", 1, 1, 0, 1, 0, 0, 0, False, filtstr1, "", "", False)

        ' 2,1
        If Sk_FrmCusparty.cbCheckReject.Checked = True Then CnGlobal.Close() : Exit Function

        ' A single row means only the header is there and no invoice type can be read.
        If Sk_FrmCusparty.MSHFlexGrid1.rows = 1 Then CnGlobal.Close() : Exit Function

        PartyStr = ""
        PartyStrf1 = ""

        ' 4,1
        If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                InvType = 3
            Else
                InvType = 1
            End If
        Else
            If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                InvType = 2
            Else
                InvType = 3
            End If
        End If

        ''6,1
        partycount = 0

        If Sk_FrmCusparty.MSHFlexGrid2.rows = 1 Then CnGlobal.Close() : Exit Function

        ' Ticked rows build PartyStr as a quoted list such as 'A01','B07', and PartyStrf1 as the
        ' unquoted column 3 values.
        For I = 1 To Sk_FrmCusparty.MSHFlexGrid2.rows - 1
            ' 7,1
            If Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 1) = 1 Then
                If PartyStr = "" Then
                    PartyStr = "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 2))) & "'" ' PartyKey functn
                Else
                    PartyStr = PartyStr & "," & "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 2))) & "'"
                End If
                If PartyStrf1 = "" Then
                    PartyStrf1 = Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    PartyStrf1 = PartyStrf1 & "," & Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If
                Reptparty = Reptparty + 1
                'For the Party Count
                partycount = partycount + 1
            End If
            ' 7 ,1
        Next I

        ' to display all party records
        ' 9,1
        If partycount = 0 Then ' return to each party chekng items 6,1 copy this funtion
            For I = 1 To Sk_FrmCusparty.MSHFlexGrid2.rows - 1
                If PartyStr = "" Then
                    PartyStr = "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 2))) & "'" ' PartyKey function
                Else
                    PartyStr = PartyStr & "," & "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 2))) & "'"
                End If
                If PartyStrf1 = "" Then
                    PartyStrf1 = Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    PartyStrf1 = PartyStrf1 & "," & Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If
                Reptparty = Reptparty + 1
            Next I
        End If
        ' 9 , 1
        ' 10,1
        If Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            OneLineSpace = 1
        Else
            OneLineSpace = 0
        End If

        '10,4
        If Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            includeOpening = 1
        Else
            includeOpening = 0
        End If

        '10,3
        If Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
            includejournal = 1
        Else
            includejournal = 0
        End If

        '10,5
        If Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
            includeCrnote = 1
        Else
            includeCrnote = 0
        End If
        '10 ,1

        '11,1
        BillSeriesname = "" 'Bill Series Name
        For I = 1 To Sk_FrmCusparty.MSHFlexGrid4.rows - 1

            'if the cancel bill Series is checked  items 12,1
            If Sk_FrmCusparty.MSHFlexGrid4.get_TextMatrix(I, 1) = 1 Then
                ' Each ticked row overwrites this, so it ends as the untrimmed length of the last
                ' ticked series name, or 0 when none is ticked.
                Party_Retention = Len(Sk_FrmCusparty.MSHFlexGrid4.get_TextMatrix(I, 2))
                If BillSeriesname = "" Then
                    ' 13,1
                    BillSeriesname = "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid4.get_TextMatrix(I, 2))) & "'"

                    ' 13 , 1
                Else
                    ' 14,1
                    BillSeriesname = BillSeriesname & "," & "'" & LTrim(RTrim(Sk_FrmCusparty.MSHFlexGrid4.get_TextMatrix(I, 2))) & "'"
                    '14 , 1
                End If

            End If
            'end if 12,1
        Next I
        ' 15,1

        Sk_FrmCusparty.Close()

        ' DispStack is advanced before use, so DispRecord must have a free row at the new index.
        ' Columns 0 to 14 are the history layout, and anything that replays the entry must read
        ' the same positions.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Outstandings Party Report|PMS|" & 5
        DispRecord(DispStack, 1) = (myform)
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = dtstr10
        DispRecord(DispStack, 4) = dtstr11
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(OneLineSpace)
        DispRecord(DispStack, 8) = CStr(includeOpening)
        DispRecord(DispStack, 9) = CStr(includejournal)
        DispRecord(DispStack, 10) = BillSeriesname
        DispRecord(DispStack, 11) = PartyStr
        DispRecord(DispStack, 12) = CStr(InvType)
        DispRecord(DispStack, 13) = CStr(includeCrnote)
        DispRecord(DispStack, 14) = CStr(Party_Retention)

        ' The report runs before the history pair is returned, so a replay sends these same
        ' arguments again.
        SK_PartyOutStandingReport_g01032019(myform, constring, dtstr10, dtstr11, cdt1, cdt2, OneLineSpace, _
        includeOpening, includejournal, BillSeriesname, PartyStr, InvType, _
        includeCrnote, Party_Retention, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' The same dictionary is reused on every call, so it is cleared first; adding key "1" or
        ' "2" a second time would fail.
        retVAL11.Clear()

        retVAL11.Add("1", (DispStack))
        retVAL11.Add("2", (DispRecord))
        CnGlobal.Close()
        SK_PartyOutStandingReport_Main_g20072019 = retVAL11
        Exit Function
PartyOutStandingError:
        Dim errNum As Integer = Err.Number, errSrc As String = Err.Source, errDesc As String = Err.Description
        If CnGlobal.State <> ObjectStateEnum.adStateClosed Then CnGlobal.Close()
        Err.Raise(errNum, errSrc, errDesc)
    End Function


#End Region

End Class
