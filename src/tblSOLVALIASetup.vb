' Typed sub-entity class handing its initialization state to CustomSubEntity unchanged.
Imports Act.Framework
Imports Act.Framework.CustomEntities

Public Class tblSOLVALIASetup
    Inherits CustomSubEntity

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

End Class
