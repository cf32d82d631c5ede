Namespace My.Resources
    ''' <summary>
    ''' The toolbar's images. The art is missing, so each is a blank placeholder of the same size.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly rs_PLAY, rs_STOP, rs_PAUSE_ON, rs_PAUSE_OFF, rs_REP_ON, rs_REP_OFF, rs_ART,
            rs_LIST, rs_BACK, rs_NEXT, rs_MODE, rs_SET, rs_EXIT As New Bitmap(32, 32)
    End Module
End Namespace
