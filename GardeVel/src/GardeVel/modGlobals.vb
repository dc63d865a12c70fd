Namespace GardeVel
Module modGlobals
    ''' <summary>
    ''' How long a wait loop scans: with no document loaded, or no reader window, no scan finds
    ''' the reader ready.
    ''' </summary>
    Private Const ReaderWaitMilliseconds As Integer = 10000
    Private m_IsDocumentReady As Boolean
    Private ReadOnly m_SinceCleared As New Stopwatch

    ''' <summary>
    ''' Set by GetStatus when its scan finds the reader ready; the wait loops clear it, scan until it
    ''' is set, and clear it again. It also reads True once ReaderWaitMilliseconds have passed
    ''' since it was cleared, so that a wait for a reader that is not there ends.
    ''' </summary>
    Public Property IsDocumentReady As Boolean
        Get
            Return m_IsDocumentReady OrElse m_SinceCleared.ElapsedMilliseconds > ReaderWaitMilliseconds
        End Get
        Set(ByVal value As Boolean)
            m_IsDocumentReady = value
            m_SinceCleared.Restart()
        End Set
    End Property
End Module
End Namespace
