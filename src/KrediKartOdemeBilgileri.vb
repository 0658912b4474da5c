''' <summary>
''' Carries a set of response values as public string and Boolean fields with no logic of its own;
''' callers fill and read each field directly.
''' </summary>
Public Class KrediKartOdemeBilgileri
    Public Batch_No As String
    Public isReceipt As Boolean
    Public Receipt_Data As String
    Public Response_Code As String
    Public txn_No As String
    Public Pan As String
    Public Bank_ID As String
    Public Discount_Applied As Boolean
    Public isOnline As Boolean
    Public Swipe_Mode As String
    Public BankRef_No As String
    Public Instalment As String
    Public Sequence_Number As String
    Public Bank_Error As String
End Class
