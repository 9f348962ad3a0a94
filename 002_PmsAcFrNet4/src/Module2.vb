Imports System.Data.OleDb
Imports System.Windows.Forms
Imports ADODB
Imports Microsoft.Office.Interop
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Math

Partial Module Module2

    Public WArea As String
    Public file As String
    Public UseMultiWindow As Boolean = False
    Public LoginOperator As Object

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Public Declare Function SetParent Lib "user32" Alias "SetParent" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' With SetWindowPos this flag makes a style set through SetWindowLong take effect; the new
    ''' style is not applied to the frame until then.
    ''' </summary>
    Private Const SWP_FRAMECHANGED As Short = 32
    ''' <summary>
    ''' Index -16 selects the window style for SetWindowLong, so the value passed replaces the whole
    ''' style rather than adding bits.
    ''' </summary>
    Friend Const GWL_STYLE As Short = -16
    Friend Const WS_CHILD As Integer = &H40000000
    ''' <summary>
    ''' Same bit value as WS_CHILD, so either one gives the same style.
    ''' </summary>
    Private Const WS_CHILDWINDOW As Integer = &H40000000

    ' Declare the API function:
    Public Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer



    Public Declare Function putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long
    ''' <summary>
    ''' A bound of 10 gives 11 slots, indexes 0 to 10, in each array.
    ''' </summary>
    Public q1qty(10) As Double, q1prod(10) As Integer

    ''' <summary>
    ''' A bound of 1 gives two slots; grpqty and grpamt are 2 by 2.
    ''' </summary>
    Private prod(1) As Double, amount(1) As Double, Qty(1) As Double, grpqty(1, 1) As Double, grpamt(1, 1) As Double
    Dim tQty(1) As Double, tamount(1) As Double
    Dim headsum(1) As Double, headsum1(1) As Double

    Dim T1Qty(1) As Double, t1amount(1) As Double

    ''' <summary>
    ''' This gives 101 rows by 21 columns, indexes 0 to 100 and 0 to 20.
    ''' </summary>
    Public DispRecord(100, 20) As Object
    ''' <summary>
    ''' Both arrays are Integer with 41 slots, since As applies to every name in the list.
    ''' </summary>
    Public dclick(40), newclick(40) As Integer

    '**************************** Global Variables ************************************
    Public ComputerName As String
    Public P_MasterStr As String
    Public G_Con As ADODB.Connection
    Public ADOStrcnn As String
    Public vatConStr As String

    ''' <summary>
    ''' Both names are Integer.
    ''' </summary>
    Public TMP_IntSNo, TMP_StrNo As Integer

    Public mytempadj As Microsoft.Office.Interop.Access.Dao.Recordset
    Public mytemp As Microsoft.Office.Interop.Access.Dao.Recordset

    ''' <summary>
    ''' Both names are Date, which is an unset date value until assigned.
    ''' </summary>
    Public cdt1, CDT2 As Date
    Public Mytable20, mytable52, mytable888, Mytable11, Mytable13, Mytable31, Mytable32 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable301, Mytable1000 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public G_PRSD As ADODB.Recordset
    Public G_PRSDCOUNT As Integer
    Public G_PRODUCTSTR As Object
    Public G_PRODSELECTIONTABLE As Boolean
    Public Db As Microsoft.Office.Interop.Access.Dao.Database
    ''' <summary>
    ''' This is created when Module2 is first touched. If COM creation fails, the exception comes
    ''' back as a TypeInitializationException, and after that every member of the module is
    ''' unusable.
    ''' </summary>
    Public DAODBEngine As Microsoft.Office.Interop.Access.Dao.DBEngine = New Microsoft.Office.Interop.Access.Dao.DBEngineClass()

    ''' <summary>
    ''' It is created on the same first access of the module as DAODBEngine, with the same failure
    ''' rule.
    ''' </summary>
    Public DateFormatDllClass1_definst As DateFormatDll.Class1 = New DateFormatDll.Class1Class
    Public CRUFLPRINTDST_definst As CRUFLPRINT.DST = New CRUFLPRINT.DSTClass

    Public PMSFullScreen As Boolean
    Public Menu3, Menu301, Menu1101 As Short

    Public DispStack As Short

    Public Mytable5, Mytable6, Mytable2, Mytable3, Mytable8, mytable9, Mytable10, Mytable17 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable6005, Mytable6007, Mytable6008 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable1500, Mytable1600 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable328, Mytable327, Mytable329, Mytable900, Mytable341, Mytable70, Mytable330 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable1101, Mytable1102 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable302, Mytable321, Mytable319, Mytable323 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable18, Mytable1201 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Mytable1300, Mytable335, Mytable901, Mytable100, Mytable As Microsoft.Office.Interop.Access.Dao.Recordset

    Public less As Double

    Public UseReportDateUniv As Boolean
    Public sTime As String
    Public asIsPartyLoaded As Boolean
    Public WAreaAppPath As String
    Public modiqty As Double
    Public tmodiqty As Double
    Public comodiqty As Double

    Public PartyCre As Integer
    Public ProductCre As Integer
    Public GrdPrint, GrdPrintnew As Integer
    Public q12 As Integer
    Public startmth, endmth As Date
    Public chk As String
    Public NewTaxNameFromMasterCalling As String
    Public NewTaxNameCre As Integer

    Public NewGroupNameFromMasterCalling As String
    Public NewUnitNameFromMasterCalling As String
    Public NewGodownNameFromMasterCalling As String
    Public NewCompositionNameFromMasterCalling As String

    Public NewPartyNameFromMasterCalling As String
    Public NewPartyCodeFromMasterCalling As String

    Public NewSalesmanNameFromMasterCalling As String
    Public NewSalesmanCodeFromMasterCalling As String

    Public NewHqrNameFromMasterCalling As String

    Public NewProductNameFromMasterCalling As String
    Public NewProductCodeFromMasterCalling As Long

    Public NewPartyNameRplInOutFromMasterCalling As String
    Public NewProductNameRplInOutFromMasterCalling As String


    Public asRefreshProduct As Integer
    Public globalPartyCtr As Object
    Public globalPrdCtr As Object
    Public SetFInv As Long
    Public MnSeries As Integer

    Public PFile As String
    Public D_pwd As String
    Public D_pwdNW As String
    Public D_pwdOD As String

    Public MasterFile As String
    Public P_SelWndMForm As Form
    Public P_MulticolParentBox As TextBox

    ''' <summary>
    ''' No size is set here, so this array and the two date arrays below stay Nothing until ReDim;
    ''' indexing them earlier throws.
    ''' </summary>
    Public M_Con() As ADODB.Connection
    Public M_ConCdt1() As DateTime
    Public M_ConCdt2() As DateTime
    Public M_YEARCON As Boolean

    Public RunFromNode As Boolean
    Public MsrExists As Integer

    Public PMS_UserLastModify As Boolean
    Public DotNetVal As String

    Public PTempFormforPrint As Object
    Public AdoCon As String


    Public G_Con2 As ADODB.Connection

    Public AutoVerifyStock As Integer
    Public asFirstClosingStep As Integer
    'For Line Display
    Public UseLineDisplay As Boolean
    Public LineDisplayPort As Integer
    Public LineCommPortSetting As String
    Public UseLineDisplayTOUT As Boolean
    Public LineDisplayPortTOUT As Integer
    Public LineCommPortSettingTOUT As String
    Public BarCodeName As String
    Public InsertKeyPressedOnProductBrowser As Integer

    Public rKProductPno As Long    'Re-calling Product No.
    Public BatchWiseTaxPlan As Boolean
    ''' <summary>
    ''' This stays Nothing until it is sized or assigned.
    ''' </summary>
    Public ShowCustomerInfo() As String
    Public LastServerDetectDays As Integer
    Public allowAppAdmin As Boolean 'it will be used in applications MDF file, to trigger ctrl+A. check for setting details in Menu838
    Public useLabourDetail As Boolean

    'global var
    Public MenuDisp, Menu2, Menu3q, Menu301q, Menu4, Menu5, Menu6, Menu7, Menu8, Menu9, Menu10, Menu12, Menu13, Menu14, Menu16, Menu17, Menu18, menu19, Menu20 As Integer
    Public Menu29, Menu30, Menu31, Menu32, Menu50, Menu51, Menu52, Menu80, Menu82, Menu84, Menu86 As Integer
    Public Menu303, Menu305, Menu308, Menu310, Menu312, Menu331, Menu33111, Menu888 As Integer
    Public Menu1001, Menu1003, Menu1101q, Menu1201, Menu1300, Menu1500, Menu1600 As Integer
    Public Menu3101, Menu3103, Menu3105, Menu3107, Menu3109, Menu4101, Menu4103 As Integer
    Public Menu6001 As Integer
    Public Menu6007 As Short
    Public MenuC, MenuC3, MenuGod As Integer
End Module
