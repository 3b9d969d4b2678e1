Imports System.Text
Public Class VendorCode
    'Loads and returns the Sentinel SDK Runtime vendor_code.
    Protected Const vendorCodeString = "XXX Add Vendor Code of Customer Here XXX"


    Public Shared ReadOnly Property Code() As Byte()
        Get
            ' Encoding.Default uses the machine's ANSI code page, so non-ASCII characters encode
            ' per system.
            Dim c() As Byte = System.Text.Encoding.Default.GetBytes(vendorCodeString)
            Return c
        End Get
    End Property
End Class
