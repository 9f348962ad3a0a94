Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Module Module2
    ''' <summary>
    ''' Returns "pno-qty", "pno-qty::pno-qty" or a single entry for the one bonus product the
    ''' matched scheme row names. If no row matches, the result stays Nothing. On Error Resume Next
    ''' skips any failing statement, so a failed query also leaves it unset.
    ''' </summary>
    Public Function Sk_PartyProductSchemeOther(ByRef P_PCODE As Object, ByRef P_Pno As Object, ByRef P_Qty As Object, ByRef P_Date As Object, Optional ByRef P_Fraction As Integer = 0, Optional ByRef P_RTYPE As Integer = 0) As Object
        On Error Resume Next
        Dim RSS As New ADODB.Recordset
        Dim QQ1 As ADODB.Recordset
        Dim qty2 As Object
        Dim S1 As Object
        Dim S2 As Object
        Dim S3 As Object
        Dim PRNUM1 As Object
        Dim PRNUM2 As Object
        Dim Schm As Object
        Dim SChmHint As Object
        Dim RtTemp As Object
        Dim Tr_Amt As Object

        ' A date restricts the lookup to schemes whose From–To range covers it. Without a date,
        ' every scheme for the product qualifies, dated or not.
        If LTrim(RTrim(P_Date)) <> "" Then
            ' The result has not been set yet, so this test always passes on entry.
            If LTrim(RTrim(Sk_PartyProductSchemeOther)) = "" Then
                QQ1 = RSS
                ' The # delimiters with mm/dd/yyyy form a Jet/Access date literal, which is read
                ' month first. Cursor type 3 is a static cursor, so RecordCount gives a real
                ' count.
                QQ1.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And [To] >= #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, 3, LockTypeEnum.adLockUnspecified, -1)
                Schm = RSS.RecordCount
                If Schm > 0 Then
                    ' Only the first row is read. Sorting by Scheme1 descending, with Scheme1 <=
                    ' quantity, makes that row the largest slab the quantity reaches.
                    If RSS.Fields("scheme1").Value > 0 Then
                        S1 = RSS.Fields("Scheme1").Value
                    Else
                        S1 = 0
                    End If
                    If RSS.Fields("scheme2").Value > 0 Then
                        S2 = RSS.Fields("Scheme2").Value
                    Else
                        S2 = 0
                    End If
                    If RSS.Fields("scheme3").Value > 0 Then
                        S3 = RSS.Fields("Scheme3").Value
                    Else
                        S3 = 0
                    End If
                    SChmHint = ""
                    RtTemp = ""
                    ' A bonus product is reported only if it is set and is not the ordered product
                    ' itself.
                    If RSS.Fields("pnofrom").Value > 0 And RSS.Fields("pnofrom").Value <> Val(P_Pno) Then
                        PRNUM1 = RSS.Fields("pnofrom").Value
                        Tr_Amt = Val(S2)
                        'CODE FRACTION
                        If P_Fraction > 0 Then
                            Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                            Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                        Else
                            qty2 = Val(P_Qty) / Val(S1)
                            qty2 = Fix(Val(qty2))
                            Tr_Amt = Val(Tr_Amt) * Val(qty2)
                        End If

                        ' Val turns the formatted text back into a number, so "3.0" is written as
                        ' 3.
                        SChmHint = PRNUM1 & "-" & Val(Tr_Amt)
                    End If

                    ' The second bonus product uses Scheme3 against the same Scheme1 slab.
                    If Not IsDBNull(RSS.Fields("pnofrom1").Value) AndAlso RSS.Fields("pnofrom1").Value > 0 And RSS.Fields("pnofrom1").Value <> Val(P_Pno) Then
                        PRNUM2 = RSS.Fields("pnofrom1").Value
                        Tr_Amt = Val(S3)
                        'CODE FRACTION
                        If P_Fraction > 0 Then
                            Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                            Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                        Else
                            qty2 = Val(P_Qty) / Val(S1)
                            qty2 = Fix(Val(qty2))
                            Tr_Amt = Val(Tr_Amt) * Val(qty2)
                        End If

                        RtTemp = PRNUM2 & "-" & Val(Tr_Amt)
                    End If
                    If LTrim(RTrim(SChmHint)) <> "" Then
                        Sk_PartyProductSchemeOther = SChmHint
                    End If
                    If LTrim(RTrim(RtTemp)) <> "" Then
                        ' The result is non-empty here only when the first entry was set, so the
                        ' two entries are joined with "::".
                        If LTrim(RTrim(Sk_PartyProductSchemeOther)) <> "" Then
                            Sk_PartyProductSchemeOther = SChmHint & "::" & RtTemp
                        Else
                            Sk_PartyProductSchemeOther = RtTemp
                        End If
                    End If
                End If
                ' The recordset must be closed before the fallback query reopens the same object.
                RSS.Close()
            End If
            ' If no dated scheme matched, this falls back to schemes that have no date range at
            ' all, with both From and To null.
            If LTrim(RTrim(Sk_PartyProductSchemeOther)) = "" Then
                QQ1 = RSS
                QQ1.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, 3, LockTypeEnum.adLockUnspecified, -1)
                Schm = RSS.RecordCount
                If Schm > 0 Then
                    If RSS.Fields("scheme1").Value > 0 Then
                        S1 = RSS.Fields("Scheme1").Value
                    Else
                        S1 = 0
                    End If
                    If RSS.Fields("scheme2").Value > 0 Then
                        S2 = RSS.Fields("Scheme2").Value
                    Else
                        S2 = 0
                    End If
                    If RSS.Fields("scheme3").Value > 0 Then
                        S3 = RSS.Fields("Scheme3").Value
                    Else
                        S3 = 0
                    End If
                    SChmHint = ""
                    RtTemp = ""
                    If RSS.Fields("pnofrom").Value > 0 And RSS.Fields("pnofrom").Value <> Val(P_Pno) Then
                        PRNUM1 = RSS.Fields("pnofrom").Value
                        Tr_Amt = Val(S2)
                        'CODE FRACTION
                        If P_Fraction > 0 Then
                            Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                            Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                        Else
                            qty2 = Val(P_Qty) / Val(S1)
                            qty2 = Fix(Val(qty2))
                            Tr_Amt = Val(Tr_Amt) * Val(qty2)
                        End If

                        SChmHint = PRNUM1 & "-" & Val(Tr_Amt)
                    End If

                    If Not IsDBNull(RSS.Fields("pnofrom1").Value) AndAlso RSS.Fields("pnofrom1").Value > 0 And RSS.Fields("pnofrom1").Value <> Val(P_Pno) Then
                        PRNUM2 = RSS.Fields("pnofrom1").Value
                        Tr_Amt = Val(S3)
                        'CODE FRACTION
                        If P_Fraction > 0 Then
                            Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                            Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                        Else
                            qty2 = Val(P_Qty) / Val(S1)
                            qty2 = Fix(Val(qty2))
                            Tr_Amt = Val(Tr_Amt) * Val(qty2)
                        End If

                        RtTemp = PRNUM2 & "-" & Val(Tr_Amt)
                    End If
                    If LTrim(RTrim(SChmHint)) <> "" Then
                        Sk_PartyProductSchemeOther = SChmHint
                    End If
                    If LTrim(RTrim(RtTemp)) <> "" Then
                        If LTrim(RTrim(Sk_PartyProductSchemeOther)) <> "" Then
                            Sk_PartyProductSchemeOther = SChmHint & "::" & RtTemp
                        Else
                            Sk_PartyProductSchemeOther = RtTemp
                        End If
                    End If
                End If
                RSS.Close()
            End If
        Else
            QQ1 = RSS
            ' Without a date there is no date filter, so a dated scheme outside its range can
            ' still match here.
            QQ1.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, 3, LockTypeEnum.adLockUnspecified, -1)
            Schm = RSS.RecordCount
            If Schm > 0 Then
                If RSS.Fields("scheme1").Value > 0 Then
                    S1 = RSS.Fields("Scheme1").Value
                Else
                    S1 = 0
                End If
                If RSS.Fields("scheme2").Value > 0 Then
                    S2 = RSS.Fields("Scheme2").Value
                Else
                    S2 = 0
                End If
                If RSS.Fields("scheme3").Value > 0 Then
                    S3 = RSS.Fields("Scheme3").Value
                Else
                    S3 = 0
                End If
                SChmHint = ""
                RtTemp = ""
                If RSS.Fields("pnofrom").Value > 0 And RSS.Fields("pnofrom").Value <> Val(P_Pno) Then
                    PRNUM1 = RSS.Fields("pnofrom").Value
                    Tr_Amt = Val(S2)
                    'CODE FRACTION
                    If P_Fraction > 0 Then
                        Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                        Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                    Else
                        qty2 = Val(P_Qty) / Val(S1)
                        qty2 = Fix(Val(qty2))
                        Tr_Amt = Val(Tr_Amt) * Val(qty2)
                    End If

                    SChmHint = PRNUM1 & "-" & Val(Tr_Amt)
                End If

                If Not IsDBNull(RSS.Fields("pnofrom1").Value) AndAlso RSS.Fields("pnofrom1").Value > 0 And RSS.Fields("pnofrom1").Value <> Val(P_Pno) Then
                    PRNUM2 = RSS.Fields("pnofrom1").Value
                    Tr_Amt = Val(S3)
                    'CODE FRACTION
                    If P_Fraction > 0 Then
                        Tr_Amt = (Val(Tr_Amt) / S1) * Val(P_Qty)
                        Tr_Amt = VB6.Format(Val(Tr_Amt), "########0.0")
                    Else
                        qty2 = Val(P_Qty) / Val(S1)
                        qty2 = Fix(Val(qty2))
                        Tr_Amt = Val(Tr_Amt) * Val(qty2)
                    End If

                    RtTemp = PRNUM2 & "-" & Val(Tr_Amt)
                End If
                If LTrim(RTrim(SChmHint)) <> "" Then
                    Sk_PartyProductSchemeOther = SChmHint
                End If
                If LTrim(RTrim(RtTemp)) <> "" Then
                    If LTrim(RTrim(Sk_PartyProductSchemeOther)) <> "" Then
                        Sk_PartyProductSchemeOther = SChmHint & "::" & RtTemp
                    Else
                        Sk_PartyProductSchemeOther = RtTemp
                    End If
                End If
            End If
            RSS.Close()
        End If
    End Function
End Module
