''' <summary>
''' Media kinds a rule can report; Rule.Type returns Image.
''' </summary>
Public Enum RuleType
    Image
    Video
    Lyric
End Enum
