' Shares table names, a registry path, an application name and one framework instance, and turns a
' DataCon code into an appSettings key to read its value.
Imports System.Drawing.Color

Module Common

#Region "Constants"

    Public Enum DataCon
        PDFDirectory = 0
    End Enum

    Public glbTBLKCISETUP As String = "tblSOLVALIASetup"
    Public glbTBLKCIPDFMap As String = "tblKCIPDFMap"
    Public glbTBLKCISYSFLDS As String = "tblKCISYSFlds"

#End Region

#Region "Public"

    Public ActFwk As Act.Framework.ActFramework = New Act.Framework.ActFramework

    Public glbRegistryFile As String = "Software\SOLVALIA\PDFMerge"
    Public glbAppName As String = "DalveTor"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Pass a DataCon value as an integer; for example, 0 selects the PDFDirectory setting, and any
    ''' other code selects a blank key name.
    ''' </summary>
    Friend Function GetKeyValue(ByVal intDataCon As Integer) As String

        Dim strKeyValue As String = String.Empty
        Dim strKeyField As String = String.Empty

        Try

            Select Case intDataCon
                Case DataCon.PDFDirectory
                    strKeyField   = "PDFDirectory"
                Case Else
                    strKeyField   = ""
            End Select

            ' A key missing from appSettings yields Nothing, which replaces the String.Empty
            ' default.
            strKeyValue = System.Configuration.ConfigurationManager.AppSettings(strKeyField)

        Catch ex As Exception
            LogIt(ex, "Get Key Value")
            ' Failures are logged first, then rethrown with the original exception kept as the
            ' inner exception.
            Throw New Exception(ex.Message, ex)
        End Try

        Return strKeyValue

    End Function

#End Region

End Module
