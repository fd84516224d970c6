''' <summary>
''' Shares one program-wide handler reference, which stays Nothing until code assigns it.
''' </summary>
Friend Module modGlobalVariables
    Public PWBOError As PWID.Interfaces.IPACTwareErrorHandler
End Module
