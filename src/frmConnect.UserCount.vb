Imports Microsoft.Office.Interop.Visio
Imports System.Resources
Imports Microsoft.ConfigurationManagement.ManagementProvider
Imports Microsoft.ConfigurationManagement.ManagementProvider.WqlQueryEngine

Partial Public Class frmConnect
    Inherits System.Windows.Forms.Form

#Region "User Count"

    ''' <summary>
    ''' This function returns the number of client computers assigned to the site
    ''' given as an input parameter.
    ''' </summary>
    ''' <param name="connection">Connection to the site server</param>
    ''' <param name="SiteCode">Site code of the assigned site</param>
    ''' <returns>Int32</returns>
    Private Function GetUserCount(ByVal connection As WqlConnectionManager, ByVal SiteCode As String) As Int32
        ' On any failure the error is reported and the function ends without a Return, so it
        ' returns 0, the same as a site with no clients.
        Try
            Dim userCount As Int32 = 0
            Dim str As String = Nothing
            str = "select SMS_R_System.Name, SMS_R_System.SMSAssignedSites, SMS_R_System.ResourceId," & _
            " SMS_R_System.ResourceType, SMS_R_System.NetbiosName from" & _
            " SMS_R_System where SMS_R_System.Client = 1 and SMS_R_System.SMSAssignedSites" & _
            " = '" & EscapeWqlString(SiteCode) & "'"


            Dim colWorkstations As IResultObject
            colWorkstations = connection.QueryProcessor.ExecuteQuery(str)
            Dim Workstation As IResultObject
            ' The rows are counted by walking the whole result.
            For Each Workstation In colWorkstations
                userCount = userCount + 1
            Next
            Return userCount
        Catch ex As Exception
            ' The outer exception may have no inner one; empty text is used then.
            Dim innerMessage As String = If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "")
            Dim innerText As String = If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "")

            ' Write entry to the trace output
            Trace.WriteLine("Error Source  = " & ex.Message _
                & vbCrLf & vbCrLf & "Error Message = " & innerMessage _
                & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)

            ' Add entry to "Logfile"
            ListBox1.Items.Add("Error Source  = " & ex.Message _
                & vbCrLf & vbCrLf & "Error Message = " & innerText _
                & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime)

            ' Display message to the "user"
            MsgBox("Error Source  = " & ex.Message _
                & vbCrLf & vbCrLf & "Error Message = " & innerText _
                & vbCrLf & vbCrLf & "Error Time    = " & My.Computer.Clock.LocalTime, MsgBoxStyle.Exclamation, Version)
        End Try
    End Function

    ' Escapes a value for use inside a quoted WQL string literal
    Private Shared Function EscapeWqlString(ByVal value As String) As String
        ' Nothing is returned unchanged; concatenating it into the query gives an empty literal
        ' ''.
        If value Is Nothing Then
            Return value
        End If
        ' Backslashes are doubled before quotes are escaped, so the backslash added in front of a
        ' quote is not doubled again. For example, O'x becomes O\'x.
        Return value.Replace("\", "\\").Replace("'", "\'")
    End Function

#End Region

End Class
