' Stand-in for the helper that hides the program's own strings from a reader. It decodes nothing:
' every key gives String.Empty.
Namespace Global.xhSTVlFLj15KWAfq1yU
    Public Class CrmwSoFJF2fPibBLZKw
        Public Shared Function p8yUNlmpPE(ByVal key As Integer) As String
            Return String.Empty
        End Function
    End Class
End Namespace
