''' <summary>
''' Holds constants for a test version, company and date, next to BigCompanyTestExpire.
''' </summary>
Module basBigCompanyTest
    
    Private Const boolTestVersion = False
    Private Const strTestCompany = "Sample Corporation"
    Private Const Year = 2009
    Private Const Month = 6
    Private Const Day = 22
    Public Function BigCompanyTestExpire() As Boolean
         
    End Function
End Module
