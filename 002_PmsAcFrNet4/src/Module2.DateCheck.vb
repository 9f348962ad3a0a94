Imports System.Drawing.Color
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Net.Mail
Imports System.Net.Mime.MediaTypeNames
Imports System.Net.Mime.DispositionTypeNames
Imports Microsoft.Office.Interop


Partial Module Module2

    Function DateCheck(ByRef target As System.Windows.Forms.MaskedTextBox) ' Check the validity of date.
        ' With Resume Next, a CDate failure in the If test continues into the Then branch, so
        ' unreadable text also returns 1 and warns.
        On Error Resume Next
        DateCheck = 0
        Dim m_Check As Object = target.Text
        ' Both year bounds are inclusive; Mytable1000 must already sit on the year record.
        If CDate(m_Check) < Mytable1000.Fields("yearfrom").Value Or CDate(m_Check) > Mytable1000.Fields("yearto").Value Then
            DateCheck = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date In Range Of Financial Year.")
            target.Focus()
        Else
            DateCheck = 0
        End If
        DateCheck = DateCheck

    End Function

End Module
