''' <summary>
''' Holds one entry's checked flag, update status, names, and part and stock numbers.
''' </summary>
Structure CacheData
	Public bChecked As Boolean
	Public strUpdateStatus As String
	Public strDisplayName As String
	Public strFullFileName As String
	Public strPartNumber As String
	Public strStockNumber As String
End Structure
