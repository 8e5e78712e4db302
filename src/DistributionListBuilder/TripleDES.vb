Namespace DistributionListBuilder
Public Class TripleDES
    ' define the local property arrays 
    Private key() As Byte = New Byte(23) {} ' placeholder: supply the 24-byte key
    Private iv() As Byte = New Byte(7) {} ' placeholder: supply the 8-byte IV

End Class
End Namespace
