' The data of one tree node: a folder or a file and what the scan found in it.
Public Class CFSElementInfo
    Public Name As String
    Public FullName As String
    Public Path As String
    Public ElementType As enmFSElemType
    Public Scanned As Boolean
    Public Root As Boolean
    Public Size As Long
    Public SubItemsQty As Long
End Class
