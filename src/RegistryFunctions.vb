Imports System
Imports Microsoft.Win32


''' <summary>
''' Each helper catches every exception, prints the message to the console and returns a neutral
''' result (nothing, an empty string or Nothing) instead of rethrowing, so callers learn of failures
''' only through those results.
''' </summary>
Module RegistryFunctions
 
    Public Sub WriteRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object)
        Try
            Dim key As RegistryKey
            ' Opening with write access lets an existing key be reused; if it is absent,
            ' CreateSubKey builds it, including any missing parents, so SetValue always has a key
            ' to write to.
            key = ParentKey.OpenSubKey(SubKey, True)
            If key Is Nothing Then
                key = ParentKey.CreateSubKey(SubKey)
            End If
            key.SetValue(ValueName, Value)
            Console.WriteLine("Value:{0} for {1} is successfully written.", Value, ValueName)
        Catch ex As Exception
            Console.WriteLine("Error occurs in WriteRegistry" + ex.Message)
        End Try
    End Sub
 
    Public Function ReadRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String) As String
        Try
            Dim key As RegistryKey
            key = ParentKey.OpenSubKey(SubKey, True)
            If key Is Nothing Then
                ' A missing key is raised as an exception so the shared Catch reports it and the
                ' caller gets an empty string, the same result as any other failure.
                Throw New Exception("The registry key doesn't exist")
            End If
            Dim value As String = key.GetValue(ValueName)
            Console.WriteLine("Value:{0} for {1} is successfully retrieved.", value, ValueName)
            Return value
        Catch ex As Exception
            Console.WriteLine("Error occurs in ReadRegistry" + ex.Message)
            Return ""
        End Try
    End Function

    Public Function ReadSubFolderRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String) As Array
        Try
            Dim key As RegistryKey
            key = ParentKey.OpenSubKey(SubKey, True)
            ReadSubFolderRegistry = key.GetSubKeyNames()
            If key Is Nothing Then
                Throw New Exception("The registry key doesn't exist")
            End If
 
            Console.WriteLine("Retrieved Array is successfully retrieved.")
            Return ReadSubFolderRegistry
        Catch ex As Exception
            Console.WriteLine("Error occurs in ReadRegistry" + ex.Message)
            Return Nothing
        End Try
    End Function
    
    Public Sub DeleteRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String)
 
        Try
            ' Passing True makes a missing subkey throw, and a subkey that still has children also
            ' throws, so both cases end in the Catch message.
            ParentKey.DeleteSubKey(SubKey, True)
            Console.WriteLine("Value:{0} for {1} is successfully Deleted.")
        Catch ex As Exception
            Console.WriteLine("Error occurs in DeleteRegistry" + ex.Message)
        End Try
 
    End Sub
   
End Module
