Option Explicit On
Option Infer Off
''' <summary>
''' Writes the plug-in's messages to the Windows event log under the "SOLVALIA PDF Merge" log.
''' Setting glbLogErrors to False silences both overloads.
''' </summary>
Module EventLog
    Private sLog As String = "SOLVALIA PDF Merge"
    Public glbLogErrors As Boolean = True

    ''' <summary>
    ''' Unlike the string overload, source registration here sits outside the Try. A failure in
    ''' SourceExists or CreateEventSource therefore reaches the caller.
    ''' </summary>
    Friend Sub LogIt(ByVal e As Exception, ByVal sSource As String)

        'This routine will create an event log item and 
        'write it to the event log.

        If Not glbLogErrors Then Exit Sub

        Dim objEventLog As New System.Diagnostics.EventLog

        'Register the App as an Event Source       
        If Not System.Diagnostics.EventLog.SourceExists(sSource) Then
            ' Creating an event source needs administrative rights. Once a source is registered,
            ' later calls skip this step and reuse it.
            System.Diagnostics.EventLog.CreateEventSource(sSource, sLog)
        End If

        objEventLog.Source = sSource
        'Write an error entry to the event log    
        Try
            objEventLog.WriteEntry(e.Source & "-" & e.StackTrace & "-" & e.Message,
                                   System.Diagnostics.EventLogEntryType.Error)

        Catch ex As Exception
        End Try
        objEventLog.Dispose()
    End Sub
    ''' <summary>
    ''' Every failure is swallowed here, so logging never throws into the calling code. Entries are
    ''' written as Information even when the message describes an error.
    ''' </summary>
    Friend Sub LogIt(ByVal strMessage As String, ByVal sSource As String)
        'This routine will log the message to the event log.

        If Not glbLogErrors Then Exit Sub

        Try
            Dim objEventLog As New System.Diagnostics.EventLog

            'Register the App as an Event Source       
            If Not System.Diagnostics.EventLog.SourceExists(sSource) Then
                System.Diagnostics.EventLog.CreateEventSource(sSource, sLog)
            End If

            objEventLog.Source = sSource

            'Write an informational entry to the event log    
            Try
                objEventLog.WriteEntry(strMessage,
                                       System.Diagnostics.EventLogEntryType.Information)

            Catch ex As Exception
            End Try
            objEventLog.Dispose()
        Catch ex As Exception
        End Try
    End Sub
End Module
