' Stand-in for RenleTro.Logger: a shared application log that hands each message to its loggers.
Imports System.IO

Namespace RenleTro.Logger

  Public Enum LogLevel
    VERBOSE
    Information
    INFO = Information
    Warning
    Warn = Warning
    [Error]
    Crash
  End Enum

  Public MustInherit Class Logger
    Public Property Level As LogLevel

    Public MustOverride Sub Write(ByVal Level As LogLevel, ByVal Text As String)
  End Class

  ''' <summary>
  ''' Appends lines to AppLog.txt in the common application data folder, under RenleTro\Logs.
  ''' </summary>
  Public Class FileLogger
    Inherits Logger

    Private Shared ReadOnly WriteLock As New Object

    Public Sub New(ByVal Level As LogLevel)
      Me.Level = Level
    End Sub

    Public Shared ReadOnly Property FileName As String
      Get
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "RenleTro", "Logs", "AppLog.txt")
      End Get
    End Property

    Public Overrides Sub Write(ByVal Level As LogLevel, ByVal Text As String)
      SyncLock WriteLock
        Try
          Directory.CreateDirectory(Path.GetDirectoryName(FileName))
          File.AppendAllText(FileName, String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}{3}", Date.Now, Level, Text, Environment.NewLine))
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
      End SyncLock
    End Sub
  End Class

  Public NotInheritable Class AppLogger

    Private Shared ReadOnly Loggers As New List(Of Logger)

    Public Shared Sub Add(ByVal Logger As Logger)
      SyncLock Loggers
        Loggers.Add(Logger)
      End SyncLock
    End Sub

    Public Shared Sub Clear()
      SyncLock Loggers
        Loggers.Clear()
      End SyncLock
    End Sub

    ''' <summary>
    ''' Written only by the loggers whose level is at or below the message's level.
    ''' </summary>
    Public Shared Sub LogMsg(ByVal Level As LogLevel, ByVal Message As String, ByVal ParamArray Args() As Object)
      Write(Level, False, Message, Args)
    End Sub

    ''' <summary>
    ''' Written by every logger, whatever its level.
    ''' </summary>
    Public Shared Sub LogMsgUncond(ByVal Level As LogLevel, ByVal Message As String, ByVal ParamArray Args() As Object)
      Write(Level, True, Message, Args)
    End Sub

    Private Shared Sub Write(ByVal Level As LogLevel, ByVal Unconditional As Boolean, ByVal Message As String, ByVal Args() As Object)
      Dim text As String = Message
      If Args IsNot Nothing AndAlso Args.Length > 0 Then
        Try
          text = String.Format(Message, Args)
        Catch ex As FormatException
        End Try
        For Each arg As Object In Args
          If TypeOf arg Is Exception Then text &= Environment.NewLine & arg.ToString()
        Next
      End If
      SyncLock Loggers
        For Each logger As Logger In Loggers
          If Unconditional OrElse Level >= logger.Level Then logger.Write(Level, text)
        Next
      End SyncLock
    End Sub

  End Class

End Namespace
