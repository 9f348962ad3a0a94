Imports dorteZa.clsConstants
Imports System.Data.SqlClient
Imports belteRel.asIOFile
Imports belteRel.asClsXmlBO
Imports System.Data.OleDb
Imports belteRel.asClsDataSupplier
Imports belteRel.bsSqlLibary
Imports Ionic.Zip
Imports System.Web.Mail
Imports System.Drawing.Printing


Partial Public Class asClsConvertOrderToSale

End Class
