Namespace Global.VELROLIXVatDataClass

    ''' <summary>
    ''' One VAT return as the printer shows it: dates as text, box amounts as text the printer
    ''' reads back as numbers.
    ''' </summary>
    Public Class VatRetData
        Public VRN As String = ""
        Public Address As String = ""
        Public FromDate As String = ""
        Public ToDate As String = ""
        Public DueDate As String = ""
        Public Box1_VATSalesandOP As String = ""
        Public Box2_VATAcqEC As String = ""
        Public Box3_VATTotal As String = ""
        Public Box4_VATRec As String = ""
        Public Box5_VATNet As String = ""
        Public Box6_NetSalesandOP As String = ""
        Public Box7_NetPurchase As String = ""
        Public Box8_NetSupplies As String = ""
        Public Box9_NetAcqEC As String = ""
        Public Box_BalAmt As String = ""
        Public IsSubmitted As Boolean
        Public SubmittedDate As String = ""
        Public PrintedDate As String = ""
    End Class

    ''' <summary>
    ''' One sales invoice line of the sales list.
    ''' </summary>
    Public Class SalesRpt
        Public invDate As String = ""
        Public InvoiceNo As String = ""
        Public PaytDate As String = ""
        Public salesDesc As String = ""
        Public TxnCode As String = ""
        Public netAmt As Decimal
        Public vatAmt As Decimal
        Public GrossAmt As Decimal
    End Class

    ''' <summary>
    ''' One purchase invoice line of the purchases list, its VAT split into recoverable and not.
    ''' </summary>
    Public Class PurchasesRpt
        Public invDate As String = ""
        Public InvoiceNo As String = ""
        Public PaytDate As String = ""
        Public purchaseDesc As String = ""
        Public TxnCode As String = ""
        Public netAmt As Decimal
        Public RecVAT As Decimal
        Public NonRecVAT As Decimal
        Public GrossAmt As Decimal
    End Class

End Namespace
