Namespace VMMedit

''' <summary>
''' Millisecond stopwatch over the winmm multimedia timer. Creating one raises the system timer
''' resolution to 1 ms, and Class_Term ends that request.
''' </summary>
Class CStopWatch

    ' CClock

    Private m_StartTime As Integer
    Private m_PeriodMin As Integer
    Private m_PeriodMax As Integer

#Region " Windows API/Structures/Functions/Constants "
    ''' <summary>
    ''' Layout must match the native TIMECAPS structure: two 32-bit fields in this order, 8 bytes in
    ''' all, which is what Len passes as the size.
    ''' </summary>
    Private Structure TimeCaps
        Public wPeriodMin As Integer     ' Minimum timer resolution supported (in milliseconds)
        Public wPeriodMax As Integer     ' Maximum timer resolution supported (in milliseconds)
    End Structure ' TimeCaps

    Private Declare Function timeGetDevCaps Lib "winmm.dll" (ByRef lpTimeCaps As TimeCaps, ByVal uSize As UInteger) As Integer

    Private Declare Function timeBeginPeriod Lib "winmm.dll" (ByVal uPeriod As Integer) As Integer
    Private Declare Function timeEndPeriod Lib "winmm.dll" (ByVal uPeriod As Integer) As Integer

    Private Declare Function timeGetTime Lib "winmm.dll" () As Integer

    Private Const MINRES As Integer = 1
#End Region

    '*****************************************************************************
    ' Name: Class_Init
    ' Purpose: Initializes the low-level timer
    ' Input: none
    ' Output: none
    ' Scope: Local
    '*****************************************************************************
    Private Sub Class_Init()
        Dim udtCaps As TimeCaps

        timeGetDevCaps(udtCaps, Len(udtCaps))

        m_PeriodMin = udtCaps.wPeriodMin
        m_PeriodMax = udtCaps.wPeriodMax

        ' Asks for 1 ms ticks so timeGetTime advances in 1 ms steps. Every timeBeginPeriod must be
        ' matched by a timeEndPeriod with the same value, as in Class_Term.
        timeBeginPeriod(MINRES)
        clk_Reset()
    End Sub ' Class_Init

    Public Sub New()
        Class_Init()
    End Sub

    '*****************************************************************************
    ' Name: Class_Term
    ' Purpose: Terminates the low-level timer
    ' Input: none
    ' Output: none
    ' Scope: Local
    '*****************************************************************************
    Private Sub Class_Term()
        timeEndPeriod(MINRES)
    End Sub ' Class_Term

    '*****************************************************************************
    ' Name: Elapsed
    ' Purpose: Time which has elapsed since the timer was initialized or reset
    '          (in milliseconds)
    ' Input: none
    ' Output: the number of milliseconds since the timer was initialized or reset
    ' Scope: Public
    '*****************************************************************************
    Public ReadOnly Property Elapsed() As Integer
        Get
            ' Milliseconds since construction or the last clk_Reset.
            Elapsed = CInt(((CLng(timeGetTime()) - m_StartTime + &H80000000L) And &HFFFFFFFFL) - &H80000000L)
        End Get
    End Property ' Elapsed

    '*****************************************************************************
    ' Name: MinimumResolution
    ' Purpose: Minimum resolution of low-level timer (in milliseconds)
    ' Input: none
    ' Output: minimum resolution
    ' Scope: Public
    '*****************************************************************************
    Public ReadOnly Property MinimumResolution() As Integer
        Get
            MinimumResolution = m_PeriodMin
        End Get
    End Property ' MinimumResolution

    '*****************************************************************************
    ' Name: MaximumResolution
    ' Purpose: Maximum resolution of low-level timer (in milliseconds)
    ' Input: none
    ' Output: maximum resolution
    ' Scope: Public
    '*****************************************************************************
    Public ReadOnly Property MaximumResolution() As Integer
        Get
            MaximumResolution = m_PeriodMax
        End Get
    End Property ' MaximumResolution

    '*****************************************************************************
    ' Name: clk_Reset
    ' Purpose: Resets the low-level timer
    ' Input: none
    ' Output: none
    ' Scope: Public
    '*****************************************************************************
    Public Sub clk_Reset()
        ' Make sure we start close to the start of a timing period.
        m_StartTime = timeGetTime()
        ' Spin until the tick changes, so timing starts on a tick edge and the first reading is
        ' not short by up to one period.
        Do : Loop While m_StartTime = timeGetTime()

        ' Take the new tick value the loop just waited for.
        m_StartTime = timeGetTime()
    End Sub ' clk_Reset

End Class
End Namespace
