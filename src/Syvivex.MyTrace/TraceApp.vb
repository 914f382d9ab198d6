' Writes timestamped application trace lines to a daily text file under the common application
' data folder. The shared constructor runs once before the first Ecrire call: it creates the
' switch and registers the file listener with Trace. Every Ecrire overload ends in the string
' overload, which filters messages by the switch level.
Imports System.IO

''' <summary>Un singleton gérant les traces de l'application. Il peut s'utiliser via la classe Trace ou via des méthodes statiques "Ecrire".</summary>
''' <remarks>Pour imprimer une trace utilisez Ecrire()</remarks>
Public Class TraceApp
    Private Shared _MonTraceSwitch As TraceSwitch
    Private Shared _MonListener As System.Diagnostics.TextWriterTraceListener


#Region "Ecrire"
    Shared Sub New()
        Try
            _MonTraceSwitch = New TraceSwitch("mySwitch", "")

            Dim RepertoireTrace As String
            ' Path is CommonApplicationData\CompanyName\AssemblyName\Trace.
            RepertoireTrace = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.CompanyName & "\" & My.Application.Info.AssemblyName & "\Trace"
            If Not Directory.Exists(RepertoireTrace) Then
                Directory.CreateDirectory(RepertoireTrace)
            End If
            ' The date is read once when the class is initialised, so a process running past
            ' midnight keeps writing to the first day's file.
            _MonListener = New System.Diagnostics.TextWriterTraceListener(RepertoireTrace & "\" & Date.Now.ToString("yyyy-MM-dd") & ".txt")
            System.Diagnostics.Trace.Listeners.Add(_MonListener)
            ' Each line reaches the file as soon as it is written, without waiting for a close.
            System.Diagnostics.Trace.AutoFlush = True
        Catch ex As Exception
            ' Initialisation errors are not rethrown; they only reach listeners that already
            ' exist.
            Trace.WriteLine("Message : " & ex.Message & vbCrLf & "Pile : " & ex.StackTrace)
        End Try

    End Sub

    Public Shared Sub Ecrire(ByVal TypeMessage As TraceLevel, ByVal Message As String)
        ' TraceLevel rises with verbosity: with a switch at Warning (2), an Info (3) message is
        ' dropped and an Error (1) message is written.
        If _MonTraceSwitch.Level < TypeMessage Then Exit Sub
        Trace.WriteLine(Date.Now.ToString("HH:mm:ss.fff") & vbTab & Message)
    End Sub

    Public Shared Sub Ecrire(ByVal ex As Exception)
        ' An exception given without a level is logged at Error.
        Ecrire(TraceLevel.Error, ex)
    End Sub

    Public Shared Sub Ecrire(ByVal TypeMessage As TraceLevel, ByVal ex As Exception)
        Dim exceptionMessage As String

        exceptionMessage = "Exception" & vbCrLf & "Message : " & ex.Message & vbCrLf & "Stack Trace : " & ex.StackTrace

        ' Only the direct inner exception is added; deeper ones are not walked.
        If Not ex.InnerException Is Nothing Then
            exceptionMessage += vbCrLf & "Inner Source : " & ex.InnerException.Source & vbCrLf & "Inner Message : " & ex.InnerException.Message & vbCrLf & "Inner Stack Trace : " & ex.InnerException.StackTrace
        End If
        Ecrire(TypeMessage, exceptionMessage)
    End Sub
#End Region
End Class
