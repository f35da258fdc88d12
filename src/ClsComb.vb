''' <summary>
''' Pairs an id with a display name, and ToString returns the name so that controls which show items
''' through ToString display it while Id stays available.
''' </summary>
Public Class ClsComb
    Private m_id As String = ""
    Private m_name As String = ""
    Public Sub New(ByVal id As String, ByVal name As String)
        m_id = id
        m_name = name
    End Sub
    Public ReadOnly Property Id() As String
        Get
            Return m_id
        End Get
    End Property
    Public ReadOnly Property name() As String
        Get
            Return m_name
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return m_name
    End Function

End Class
