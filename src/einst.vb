' The settings kept in einst.tkf.
Public Structure einst
    Public defacc As String
    Public lan As String
    Public seite As Boolean
    Public sound As Boolean
End Structure
