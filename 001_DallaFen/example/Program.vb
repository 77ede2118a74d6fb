' usage: DallaFenExample.exe SERVICECODE LOCATIONKEY CUSTOMERLOCID   (for example DOCSVC SAMPLE-LOCATION-KEY 1001)
Module Program
    ''' <summary>
    ''' Takes three positional arguments with no count check. args(0) must spell an SVCCODE member
    ''' exactly, args(2) must convert to an integer, and args(1) is passed separately as the
    ''' location key.
    ''' </summary>
    Sub Main(args As String())
        Using dist As New clsDistribution With {.AppCode = [Enum].Parse(GetType(clsDistribution.SVCCODE), args(0)), .ZENVODORCustomerLocID = CInt(args(2))}
            dist.SetupProgramData()
            Console.WriteLine($"SetupProgramData: {dist._serviceDirectory}")
            Console.WriteLine($"ValidateServiceLocation: {dist.ValidateServiceLocation(args(1))}")
            Console.WriteLine($"GetManifestList: {dist.GetManifestList()}")
            dist.ProcessManualUpdate()
            Console.WriteLine("ProcessManualUpdate: done, its messages went to the ServiceTicker")
        End Using
    End Sub
End Module
