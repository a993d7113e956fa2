' Typed row for the sub-entity table that clsKCISYSFlds queries and updates.
Imports Act.Framework
Imports Act.Framework.CustomEntities

Public Class tblKCISYSFlds
    Inherits CustomSubEntity

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

End Class
