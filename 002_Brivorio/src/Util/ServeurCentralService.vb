' Two ways to reach the "BrivorioServeurCentral" service: build a controller by name directly, or
' scan the installed services and get Nothing when it is absent.
Namespace Util
Public Module ServeurCentralService
    Public Function GetServeurCentralServiceController() As ServiceProcess.ServiceController
        Return New ServiceProcess.ServiceController("BrivorioServeurCentral")
    End Function

    Public Function FindServeurCentralServiceController() As ServiceProcess.ServiceController
        Return TryGetServiceController("BrivorioServeurCentral")
    End Function
End Module
End Namespace
