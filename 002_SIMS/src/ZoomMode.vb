''' <summary>
''' Zoom Mode Enumerations
''' </summary>
''' <remarks></remarks>
Public Enum ZoomMode
    ''' <summary>
    ''' Actual Size
    ''' </summary>
    ''' <remarks></remarks>
    ActualSize
    ''' <summary>
    ''' Fit On Full Page
    ''' </summary>
    ''' <remarks></remarks>
    FullPage
    ''' <summary>
    ''' Fit On Page Width
    ''' </summary>
    ''' <remarks></remarks>
    PageWidth
    ''' <summary>
    ''' Two Pages (Side by Side)
    ''' </summary>
    ''' <remarks></remarks>
    TwoPages
    ''' <summary>
    ''' Custom Percentage e.g. 100%
    ''' </summary>
    ''' <remarks></remarks>
    Custom = 4
End Enum
