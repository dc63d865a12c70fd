Namespace GardeVel
Module modGlobals
    ''' <summary>
    ''' Set by GetStatus when its scan finds the reader ready; the wait loops clear it, scan until it
    ''' is set, and clear it again.
    ''' </summary>
    Public IsDocumentReady As Boolean
End Module
End Namespace
