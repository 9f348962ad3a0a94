Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Partial Module Sk_ModGlobalForDAO

    Public Function HeaderDosGeneralCustom(Optional ByRef MyTempSale As Object = Nothing, Optional ByRef fmtp As Object = 0, Optional ByRef RG_Frm As Object = Nothing) As Object

        'DAO

        On Error Resume Next

        'Delimiter ;work with same
        'Delimiter ~ work difference 
        'so use ~ chr(126)

        'Delimiter ,work with same
        'the form fields in comma followed before and next ~ delimiter
        Dim myine As Integer
        Dim myA As String 'captions
        Dim myB As Object 'x location
        Dim myC As Object 'y location
        Dim myD As Object 'field size
        Dim myE As Object 'align
        Dim myF As Object
        Dim myG As Object
        Dim mySL As String

        Dim mms As String 'format

        Dim ki As Object
        Dim kj As Object
        Dim kk As Object
        Dim sPos As Short
        Dim ky As Object
        Dim kx As Object
        Dim kri As Object
        Dim mk As Object
        Dim kHeadersize As Object
        Dim txx As New VB6.FixedLengthString(25)
        Const cParType As String = "P"

        Dim iConn As ADODB.Connection

        Dim Vitem(100) As Object 'max line 100 lines

        Dim kplineCntr As Object
        kplineCntr = 1

        Dim kHeadLine As Object

        kHeadLine = Mytable900.Fields("headline10").Value 'User Header

        kj = 1
        Do While kj <= Len(kHeadLine) - 1
            Dim k As Object
            k = InStr(kj, kHeadLine, Chr(13)) 'End of The Line

            If k > 0 Then
                If kj = 1 Then
                    Vitem(kplineCntr) = Mid(kHeadLine, kj, k - kj)
                Else
                    Vitem(kplineCntr) = Mid(kHeadLine, kj, k - kj)
                End If

                kj = k + 2
                kplineCntr = kplineCntr + 1
            Else
                Vitem(kplineCntr) = Mid(kHeadLine, kj)
                Exit Do
            End If
        Loop


        For mk = 1 To kplineCntr

            kHeadLine = Vitem(mk)

            kj = Len(kHeadLine)

            kk = 1
            Do While kk < kj
                kx = InStr(kk, kHeadLine, "~")

                If kx > 0 Then
                    ky = Mid(kHeadLine, kk, kx - kk)

                    kk = kx + 1

                    'Text Field Name
                    myine = InStr(1, ky, ",")
                    myA = Mid(ky, 1, myine - 1)

                    kri = myine + 1
                    'x position
                    myine = InStr(kri, ky, ",")

                    myB = Mid(ky, kri, myine - kri)

                    kri = myine + 1
                    'y position
                    myine = InStr(kri, ky, ",")

                    myC = Mid(ky, kri, myine - kri)
                    'size & Align
                    kri = myine + 1
                    sPos = Val(Mid(ky, kri, Len(ky) - myine)) 'size
                    myD = Mid(ky, kri, Len(ky) - myine)
                    myE = Right(myD, 1) 'align
                    kri = myine + 1
                    mms = ""

                    'FontStyle
                    If fmtp = 1 Then
                    End If

                    Select Case UCase(myA)
                        Case "DASH"
                            mms = mms
                        Case "DDASH"
                            mms = mms
                        Case "GDASH"
                            mms = mms
                        Case "GDDASH"
                            mms = mms

                        Case "SLINE"
                            mms = mms

                        Case "SLINE1"
                            mms = mms

                        Case "SDASH"
                            mms = mms
                        Case "SDDASH"
                            mms = mms
                        Case Else
                            mms = MyTempSale.Fields(myA).Value & ""

                            If UCase(myE) = ("R") Then
                                mms = Right(mms, sPos)

                            Else
                                mms = Mid(mms, 1, sPos)
                            End If
                    End Select

                    mySL = ""

                    mySL = TextStyle(mms, myC, sPos)

                    If myB > 0 Then
                        Print(1, TAB(myB), mySL)
                    Else
                        Print(1, mySL)
                    End If

                Else
                    kk = kk + 1
                End If
            Loop


        Next


        kHeadersize = mk
        kHeadersize = Mytable900.Fields("headersize").Value 'User H_Size

        HeaderDosGeneralCustom = kHeadersize

    End Function

    Public Function TextStyle(ByVal tx As String, ByVal d3 As String, ByVal d4 As Integer) As Object

        Dim st As Object
        On Error Resume Next
        Dim d As String, d1 As String, d2 As String

        d = tx
        Select Case UCase(d3)
            Case "BL"
                'dotmatrix
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + st + Chr(27) + Chr(33) + Chr(0)

            Case "BR"
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + st + Chr(27) + Chr(33) + Chr(0)
            Case "BC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + st + Chr(27) + Chr(33) + Chr(0)


#Region "Normal tyles"

            Case "DL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(32) + st + Chr(27) + Chr(33) + Chr(0)

            Case "DR"
                st = AlignRight(d, d4)

                st = Chr(27) + Chr(33) + Chr(32) + st + Chr(27) + Chr(33) + Chr(0)

            Case "DC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(32) + st + Chr(27) + Chr(33) + Chr(0)


            Case "DBL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + Chr(27) + Chr(87) + Chr(49) + st + Chr(27) + Chr(87) + Chr(48) + Chr(27) + Chr(33) + Chr(0)
            Case "DBC"
                'Bold size C
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + Chr(27) + Chr(87) + Chr(49) + st + Chr(27) + Chr(87) + Chr(48) + Chr(27) + Chr(33) + Chr(0)


            Case "DBR"
                'Bold size R
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(8) + Chr(27) + Chr(87) + Chr(49) + st + Chr(27) + Chr(87) + Chr(48) + Chr(27) + Chr(33) + Chr(0)

            Case "CL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(4) + st + Chr(27) + Chr(33) + Chr(0)


            Case "CR"
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(4) + st + Chr(27) + Chr(33) + Chr(0)
            Case "CC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(4) + st + Chr(27) + Chr(33) + Chr(0)


            Case "NL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + st + Chr(27) + Chr(33) + Chr(0)

            Case "NR"
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + st + Chr(27) + Chr(33) + Chr(0)

            Case "NC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + st + Chr(27) + Chr(33) + Chr(0)

            Case "NUL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + Chr(27) + Chr(45) + Chr(1) + st + Chr(27) + Chr(45) + Chr(0) + Chr(27) + Chr(33) + Chr(0)

            Case "NUR"
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + Chr(27) + Chr(45) + Chr(1) + st + Chr(27) + Chr(45) + Chr(0) + Chr(27) + Chr(33) + Chr(0)

            Case "NUC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(0) + Chr(27) + Chr(45) + Chr(1) + st + Chr(27) + Chr(45) + Chr(0) + Chr(27) + Chr(33) + Chr(0)

            Case "NLU"
            Case "NRU"
            Case "NCU"

#End Region

            Case "ML"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(1) + st + Chr(27) + Chr(33) + Chr(0)       'Manual Left


            Case "MR"
                st = AlignRight(d, d4)
                st = Chr(27) + Chr(33) + Chr(1) + st + Chr(27) + Chr(33) + Chr(0)       'Manual Right

            Case "MC"
                st = AlignCentre(d, d4)
                st = Chr(27) + Chr(33) + Chr(1) + st + Chr(27) + Chr(33) + Chr(0)       'Manual Centre

            Case "MBL"
                st = AlignLeft(d, d4)
                st = Chr(27) + Chr(33) + Chr(1) + Chr(27) + Chr(69) + st + Chr(27) + Chr(70) + Chr(27) + Chr(33) + Chr(0)   'Manual Bold Left

            Case "VBCR"
                st = d


        End Select

        TextStyle = st

    End Function

    Public Function KeyF(ByVal K As System.Windows.Forms.KeyPressEventArgs) As Integer
        'CHR(13) is VB6 Enter
        'VbKeyUp was VBKey UP

        On Error Resume Next

        If Asc(K.KeyChar) = 13 Then
            SendKeys.Send(vbTab)
        End If

    End Function

    Public Function Keyb(ByVal K As System.Windows.Forms.KeyEventArgs) As Integer

        On Error Resume Next
        'CHR(13) is VB6 Enter
        'VbKeyUp was VBKey UP
        If K.KeyCode = Windows.Forms.Keys.Up Then
            SendKeys.Send("+" & vbTab)
        End If
    End Function

End Module
