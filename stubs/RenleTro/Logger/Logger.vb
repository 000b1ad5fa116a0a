' Stands in for the maker's RenleTro.Logger library: AppLogger and the loggers the tree adds to it.
Imports System.IO
Imports System.Reflection

Namespace RenleTro.Logger

    ''' <summary>Values follow syslog severities: lower is more severe. A logger admits levels up to its own.</summary>
    Public Enum LogLevel
        CriticalError = 0
        ErrorAlert = 1
        Critical = 2
        Err = 3
        [Error] = 3
        eOpError = 3
        Warning = 4
        Warn = 4
        eOpInfo = 5
        Info = 6
        Information = 6
        Informational = 6
        [Debug] = 7
        Verbose = 8
        Trace = 9
    End Enum

    ''' <summary>A log target with its own level; equal when of the same type and level.</summary>
    Public MustInherit Class LogWriter
        Public ReadOnly Property Level As LogLevel
        Protected Sub New(level As LogLevel)
            Me.Level = level
        End Sub
        Public MustOverride Sub Write(level As LogLevel, text As String)
        Public Overrides Function Equals(obj As Object) As Boolean
            Return obj IsNot Nothing AndAlso obj.GetType() Is Me.GetType() AndAlso DirectCast(obj, LogWriter).Level = Level
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Me.GetType().GetHashCode() Xor Level.GetHashCode()
        End Function
        Protected Shared Function Line(level As LogLevel, text As String) As String
            Return String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}", DateTime.Now, level, text)
        End Function
    End Class

    ''' <summary>Appends to &lt;temp dir&gt;/&lt;entry assembly name&gt;.log.</summary>
    Public Class FileLogger
        Inherits LogWriter
        Private Shared ReadOnly sLock As New Object
        Public Shared ReadOnly Property FilePath As String =
            Path.Combine(Path.GetTempPath(), If(Assembly.GetEntryAssembly()?.GetName().Name, "RenleTro") & ".log")
        Public Sub New(level As LogLevel)
            MyBase.New(level)
        End Sub
        Public Overrides Sub Write(level As LogLevel, text As String)
            SyncLock sLock
                File.AppendAllText(FilePath, Line(level, text) & Environment.NewLine)
            End SyncLock
        End Sub
    End Class

    ''' <summary>No event log under Mono: writes the entries to standard error with source and log name.</summary>
    Public Class WindowsEventLogLogger
        Inherits LogWriter
        Private ReadOnly mSource, mLogName As String
        Public Sub New(level As LogLevel, source As String, logName As String)
            MyBase.New(level)
            mSource = source
            mLogName = logName
        End Sub
        Public Overrides Sub Write(level As LogLevel, text As String)
            Console.Error.WriteLine("{0} {1}/{2}", Line(level, text), mLogName, mSource)
        End Sub
    End Class

    Public NotInheritable Class AppLogger
        Private Shared ReadOnly sLoggers As New List(Of LogWriter)

        Public Shared Sub Add(logger As LogWriter)
            SyncLock sLoggers
                sLoggers.Add(logger)
            End SyncLock
        End Sub
        Public Shared Sub Remove(logger As LogWriter)
            SyncLock sLoggers
                sLoggers.Remove(logger)
            End SyncLock
        End Sub
        Public Shared Sub Clear()
            SyncLock sLoggers
                sLoggers.Clear()
            End SyncLock
        End Sub

        ''' <summary>Logs to the loggers whose level admits this one. text is a format when args fill its {n}; else args are appended.</summary>
        Public Shared Sub LogMsg(level As LogLevel, text As String, ParamArray args() As Object)
            Log(False, level, text, args)
        End Sub
        Public Shared Sub LogMsgUncond(level As LogLevel, text As String, ParamArray args() As Object)
            Log(True, level, text, args)
        End Sub

        Private Shared Sub Log(always As Boolean, level As LogLevel, text As String, args() As Object)
            Dim targets As LogWriter()
            SyncLock sLoggers
                targets = sLoggers.Where(Function(l) always OrElse level <= l.Level).ToArray()
            End SyncLock
            If targets.Length = 0 Then Return
            Dim msg As String = Compose(text, args)
            For Each l In targets
                Try
                    l.Write(level, msg)
                Catch ex As Exception
                    Console.Error.WriteLine("Logger failed: {0}", ex.Message)
                End Try
            Next
        End Sub

        Private Shared Function Compose(text As String, args() As Object) As String
            If args Is Nothing OrElse args.Length = 0 Then Return text
            If text IsNot Nothing AndAlso text.Contains("{0") Then
                Try
                    Return String.Format(text, args)
                Catch ex As FormatException
                End Try
            End If
            Dim rest As String = String.Join(" ", args)
            Return If(String.IsNullOrEmpty(text), rest, text & ": " & rest)
        End Function
    End Class

End Namespace
