' Points every table of a report and of each of its subreports at the fixed data source
' "GarlaTo_ODBC", using the shared server settings, and returns the same report object.
Imports System.Data.SqlClient
Public Module JK_Wydruki

    ''' <summary>
    ''' The report is late-bound as Object, so its members are resolved at run time, and the
    ''' function returns the object it was given.
    ''' </summary>
    Public Function JK_Wydruki_Ustaw_ReportSource(_RPT As Object)
        ' Runs before any table is visited, so it runs even when the report has no tables.
        JK_ODBC.JK_ODBC_Dodaj()

        For Each Rpt_Subraport In _RPT.Subreports

            For Each subTable_Subraport In Rpt_Subraport.Database.Tables
                Dim m_crTableLogoninfo = New Object

                ' Reads this table's current logon info by name, edits it, then applies it back
                ' below.
                m_crTableLogoninfo = Rpt_Subraport.Database.Tables(subTable_Subraport.Name).LogOnInfo

                m_crTableLogoninfo.ConnectionInfo.Type = 5
                m_crTableLogoninfo.ConnectionInfo.ServerName = "GarlaTo_ODBC"
                ' Database, user, password and integrated-security flag are read from shared
                ' settings, so they must be set before this call.
                m_crTableLogoninfo.ConnectionInfo.DatabaseName = _Serwer_Baza
                m_crTableLogoninfo.ConnectionInfo.UserID = _Serwer_User
                m_crTableLogoninfo.ConnectionInfo.Password = _Serwer_Haslo
                m_crTableLogoninfo.ConnectionInfo.IntegratedSecurity = _Serwer_Integrated_Security

                Rpt_Subraport.Database.Tables(subTable_Subraport.Name).ApplyLogOnInfo(m_crTableLogoninfo)

            Next
        Next

        ' Main-report tables get the same settings as the subreport tables, after all subreports
        ' are done.
        For Each subTable In _RPT.Database.Tables
            Dim m_crTableLogoninfo = New Object

            m_crTableLogoninfo = _RPT.Database.Tables(subTable.Name).LogOnInfo

            m_crTableLogoninfo.ConnectionInfo.Type = 5
            m_crTableLogoninfo.ConnectionInfo.ServerName = "GarlaTo_ODBC"
            m_crTableLogoninfo.ConnectionInfo.DatabaseName = _Serwer_Baza
            m_crTableLogoninfo.ConnectionInfo.UserID = _Serwer_User
            m_crTableLogoninfo.ConnectionInfo.Password = _Serwer_Haslo
            m_crTableLogoninfo.ConnectionInfo.IntegratedSecurity = _Serwer_Integrated_Security

            _RPT.Database.Tables(subTable.Name).ApplyLogOnInfo(m_crTableLogoninfo)

        Next

        Return _RPT
    End Function

    Public Sub Pokaz_Balon1(ByVal _tekst As String)
    End Sub

End Module
