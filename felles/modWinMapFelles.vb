Namespace Gardeto.WinMap.Felles

    ''' <summary>
    ''' Global state shared by the WinMap commands and libraries.
    ''' </summary>
    <CLSCompliant(False)>
    Public Module modWinMapFelles

        ''' <summary>
        ''' The GeoMedia application the library works in. The command that loads the library sets
        ''' it; nothing here creates it.
        ''' </summary>
        Public gobjGeoApp As GeoMedia.Application

    End Module

End Namespace
