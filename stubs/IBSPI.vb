' Stand-in for the host's library IBSPI: only the members that RalviNia uses.
Namespace IBSPI

    Public Interface IIBSPI
    End Interface

    Public Interface iWebData
        Event WebDataChanged(sender As iWebData, e As EventArgs)
        Property WebData As String
    End Interface

End Namespace
