''' <summary>
''' CalcRegularExpression anchors Match with ^ and $ but leaves Contains unanchored.
''' </summary>
Public Enum ValueCompareType
    ''' <summary>
    ''' Exact match ignoring case and leading unimportant whitespace
    ''' </summary>
    CaseIgnoreMatch

    ''' <summary>
    ''' Find the text anywhere and ignore case
    ''' </summary>
    CaseIgnoreContains
End Enum
