''' <summary>
''' Pairs a display name with a string ID for list controls. ToString returns the name, so a list
''' shows it, while ItemData carries the ID; both are empty unless given.
''' </summary>
Public Class clsMyList
    Private sName As String = ""
    Private iID As String = ""
    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As String)
        sName = Name
        iID = ID
    End Sub

    Public Property Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property ItemData() As String
        Get
            Return iID
        End Get
        Set(ByVal Value As String)
            iID = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return sName
    End Function

End Class
