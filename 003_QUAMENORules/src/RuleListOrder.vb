''' <summary>
''' Declared without explicit values: None is 0 and RandomUnique is 1.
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
End Enum
