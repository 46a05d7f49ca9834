Partial Public Class GLV

    ''' <summary>
    ''' Shared fields hold one value per process, not one per GLV object.
    ''' </summary>
    Public Shared NB版 As Boolean = False
    Public Shared e_DM As Boolean = True

End Class
