Namespace My.Resources

    ''' <summary>
    ''' The program's own resources. blank is the empty picture shown when a media file cannot be
    ''' loaded (made in code; the program ships no art for it).
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 9)
            End Get
        End Property

    End Module

End Namespace
