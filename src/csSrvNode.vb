''' <summary>
''' One server of the list. JsonMapper.ToJson writes the fields in this order, note last,
''' because modSrvList.RefreshList emits a row when it reads note.
''' </summary>
Public Class csSrvNode
    Public address As String
    Public group As String
    Public name As String
    Public port As String
    Public note As String
End Class
