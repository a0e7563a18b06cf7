''' <summary>
''' Names the thread's data slot in which a caller leaves the IDbTransaction that adapters and
''' readers with no Transaction of their own join.
''' </summary>
Public Class DeklaritTransaction

    Public Const TransactionSlotName As String = "RalroLix.Transaction"

End Class
