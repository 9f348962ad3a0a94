Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports RestSharp
Imports Newtonsoft.Json.Converters


Partial Module pmsMdlGSTReports
    ''' <summary>
    ''' Computes the base-36 check character for the supplied characters using alternating weights.
    ''' </summary>
    Public Function GenerateCheckSum(ByVal GSTIN As String) As Char
        Dim factor As Integer = 2
        Dim sum As Integer = 0
        Dim checkCodePoint As Integer = 0
        ' Null or empty input fails immediately instead of returning a check character computed
        ' from a sum of zero.
        If String.IsNullOrEmpty(GSTIN) Then
            Throw New Exception("GSTIN supplied for checkdigit calculation is null")
        End If

        Dim cpChars As Char() = CHECKSUM_CHARS.ToCharArray()

        ' Upper-casing lets lowercase letters match the uppercase-only alphabet.
        Dim inputChars As Char() = GSTIN.ToUpper().ToCharArray()

        ' The modulus is taken from the length of the alphabet, which is 36 here. Changing
        ' CHECKSUM_CHARS changes the arithmetic as well as the output characters.
        Dim mod_Renamed As Integer = cpChars.Length

        ' Walks from the rightmost character, so the last character supplied gets weight 2. Every
        ' character of the input is weighted, so the string passed in must hold only the
        ' characters the check is computed over.
        For i As Integer = inputChars.Length - 1 To 0 Step -1
            Dim codePoint As Integer = -1
            For j As Integer = 0 To cpChars.Length - 1
                If cpChars(j) = inputChars(i) Then
                    codePoint = j
                    Exit For
                End If
            Next
            Dim digit As Integer = factor * codePoint
            ' Weights alternate 2, 1, 2, 1 moving left. Swapping the starting weight produces a
            ' different check character.
            factor = If(factor = 2, 1, 2)
            ' Folds a product back into a single base-36 digit. A value of 35 doubled is 70, which
            ' becomes 70 \ 36 + 70 Mod 36 = 1 + 34 = 35. A value of 10 doubled is 20, which stays
            ' 0 + 20 = 20. A product never exceeds 70, so one fold is enough.
            digit = (digit \ mod_Renamed) + (digit Mod mod_Renamed)
            sum += digit
        Next
        ' The outer Mod maps a sum that is a multiple of 36 to index 0 rather than 36, which would
        ' be past the end of the array. For example, a sum of 100 gives 36 - 28 = 8, which is "8".
        ' A sum of 72 gives 36 Mod 36 = 0, which is "0".
        checkCodePoint = (mod_Renamed - (sum Mod mod_Renamed)) Mod mod_Renamed
        Return cpChars(checkCodePoint)
    End Function

    Private Sub MRV_EINVOICINGCOLUMN1(dtAdv As DataTable)
        ' If a column of the same name already exists, Add fails and that column is skipped. The
        ' remaining columns are still added, so calling this twice on one table leaves it
        ' unchanged.
        On Error Resume Next
        dtAdv.Columns.Add(New System.Data.DataColumn("Supply Type code *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Reverse Charge", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("e-Comm GSTIN", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Igst On Intra", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Type *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Number *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Date (DD/MM/YYYY) *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer GSTIN *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Legal Name *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Trade Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer POS *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Addr1 *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Addr2", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Location *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Pin Code", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer State *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Phone Number", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Buyer Email Id", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch Addr1", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch Addr2", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch Location", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch Pin Code", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Dispatch State", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping GSTIN", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Legal Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Trade Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Addr1", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Addr2", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Location", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Pin Code", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping State", GetType(Object)))

        dtAdv.Columns.Add(New System.Data.DataColumn("Total Taxable value *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Sgst Amt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cgst Amt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Igst Amt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cess Amt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("State Cess Amt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Discount", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Other charges", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Round off", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Total Invoice value *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Bill No", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Shipping Bill Dt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Port", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Supplier Refund", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Foreign Currency", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Country Code", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Export Duty Amount", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Trans ID", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Trans Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Trans Mode", GetType(Object)))
        ' This column name includes a trailing space, so any lookup by name must include that
        ' space too.
        dtAdv.Columns.Add(New System.Data.DataColumn("Distance ", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Trans Doc No.", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Trans Doc Date", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Vehicle No.", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Vehicle Type", GetType(Object)))

    End Sub

    Private Sub MRV_EINVOICINGITEMSCOLUMN1(dtAdv As DataTable)
        ' Same error skipping as the header table. Existing column names are left as they are.
        On Error Resume Next
        ' These three document columns use exactly the same names as the header table.
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Type *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Number *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Document Date (DD/MM/YYYY) *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Sl.No. *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Product Description", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Is_Service *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("HSN code *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Bar code", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Quantity *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Free Quantity", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Unit *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Unit Price *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Gross Amount *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Discount", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Pre Tax Value", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Taxable value *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("GST Rate (%) *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Sgst Amt(Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cgst Amt (Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Igst Amt (Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cess Rate (%)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cess Amt Adval (Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Cess Non Adval Amt (Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("State Cess Rate (%)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("State Cess Adval Amt (Rs)", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("State Cess Non-Adval Amt (Rs)", GetType(Object)))

        dtAdv.Columns.Add(New System.Data.DataColumn("Other Charges", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Item Total *", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Batch Name", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Batch Expiry Dt", GetType(Object)))
        dtAdv.Columns.Add(New System.Data.DataColumn("Warranty Dt", GetType(Object)))

    End Sub

    Public Function temp() As Object
        Return 0
    End Function

End Module
