' Plain holder of three Double fields, each zero until set.
Namespace VMMedit
Public Class MediaClip
    Public _video_length As Double = 0
    Public _video_start As Double = 0
    Public _video_duration As Double = 0


End Class
End Namespace
