Namespace CoServer
    ''' <summary>Captions shared by the pages.</summary>
    Public Class BpamsCommonCaption
        ''' <summary>The client-specific page paths that BPAMSCommon.getClientPath resolves (its second argument).</summary>
        Public Enum ClientPath
            ApplicationFrm = 1
            PlotDetails = 2
            LandAreaDetails = 3
            PayList = 4
        End Enum
    End Class
End Namespace
