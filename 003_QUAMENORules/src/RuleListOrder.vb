''' <summary>
''' Declared without explicit values: None is 0, RandomUnique is 1 and SortOrder is 2.
''' </summary>
Public Enum RuleListOrder
    ''' <summary>
    ''' Items listed as they appear
    ''' </summary>
    None

    ''' <summary>
    ''' items listed in random order with no duplicates
    ''' </summary>
    RandomUnique

    ''' <summary>
    ''' items listed by file name
    ''' </summary>
    SortOrder
End Enum
