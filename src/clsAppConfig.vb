' Reads the trace and error log file names from the appSettings keys TRACELOG_FILENAME and
' ERRORLOG_FILENAME once, when an instance is created, and exposes them as read/write properties.
' A missing key leaves its property Nothing, and TpyDBConnectionString stays Nothing until a
' caller sets it.
Option Explicit On
Option Strict On
Imports System.Configuration

Public Class clsAppConfig
    Sub New()

        ' The values are copied here, so setting a property later changes only this instance and
        ' is not written back to the configuration.
        TraceFileName = System.Configuration.ConfigurationManager.AppSettings.Item("TRACELOG_FILENAME")
        ErrorFileName = System.Configuration.ConfigurationManager.AppSettings.Item("ERRORLOG_FILENAME")

    End Sub

#Region "Filename property"
    Private m_TraceFileName As String
    Property TraceFileName() As String
        Get
            TraceFileName = m_TraceFileName
        End Get
        Set(ByVal value As String)
            m_TraceFileName = value
        End Set
    End Property

    Private m_ErrorFileName As String
    Property ErrorFileName() As String
        Get
            ErrorFileName = m_ErrorFileName
        End Get
        Set(ByVal value As String)
            m_ErrorFileName = value
        End Set
    End Property
#End Region


    Private m_TpyDBConnectionString As String
    Property TpyDBConnectionString() As String
        Get
            TpyDBConnectionString = m_TpyDBConnectionString
        End Get
        Set(ByVal value As String)
            m_TpyDBConnectionString = value
        End Set
    End Property
End Class
