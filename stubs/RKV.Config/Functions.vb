' Stand-in for the RKV.Config library: the paths that the host sets for the configuration.
Public Class Functions
    ''' <summary>Raised each time the host sets DBPath.</summary>
    Public Shared Event DBPathChanged()

    Private Shared m_DBPath As String

    Public Shared Property DBFolder As String
    Public Shared Property ImgPath As String

    Public Shared Property DBPath As String
        Get
            Return m_DBPath
        End Get
        Set(value As String)
            m_DBPath = value
            RaiseEvent DBPathChanged()
        End Set
    End Property
End Class
