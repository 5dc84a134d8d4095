Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class SettingsBLL

        ' Reads a query's rows from the database that web.config names.
        Friend Shared Function Fill(ByVal sSql As String, ParamArray oParams() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                Using cmd As New NpgsqlCommand(sSql, con)
                    ' An empty ParamArray adds no parameters, so calls that pass none run the SQL
                    ' text exactly as given.
                    cmd.Parameters.AddRange(oParams)
                    Using da As New NpgsqlDataAdapter(cmd)
                        ' The connection is never opened here; the adapter opens it for the Fill
                        ' and closes it again.
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

        ' WhereClause: "AND …" fragments on PRODESCRIPTION, SchemeOP or SchemeIP; ServiceType: "'D',  'L',  " or empty.
        Public Function GetPRrocedureRateFD(ByVal WhereClause As String, ByVal ServiceType As String, ByVal IPOP As String, ByVal Scheme As String) As DataTable
            ' Without a scheme, both rates come straight from PRODESCRIPTION and SCHEME is an
            ' empty string literal.
            Dim sOPRate As String = "PRODESCRIPTION.PDC_OPRATE"
            Dim sIPRate As String = "PRODESCRIPTION.PDC_IPRATE"
            Dim sScheme As String = "''"
            Dim sFrom As String = "PRODESCRIPTION"
            If Scheme = "Y" Then
                Dim sTable As String = If(IPOP = "IP", "SchemeIP", "SchemeOP")
                sFrom = sTable & " JOIN PRODESCRIPTION ON PRODESCRIPTION.PDC_CODE = " & sTable & ".PDC_CODE JOIN SCHEME ON SCHEME.SCHEMECODE = " & sTable & ".SC_CODE"
                sScheme = "SCHEME.SCHEMENAME"
                ' Only the chosen side's rate is replaced by the scheme rate; the other keeps the
                ' procedure's own rate. With IP and a scheme, for example, IP RATE reads
                ' SchemeIP.SC_RATE (16000.00) while OP RATE stays PRODESCRIPTION's 15000.00.
                If IPOP = "IP" Then sIPRate = sTable & ".SC_RATE" Else sOPRate = sTable & ".SC_RATE"
            End If
            ' "'D',  'L',  " becomes "'D',  'L'", so the IN list has no trailing comma. An empty
            ' value drops the service-type filter altogether.
            ServiceType = ServiceType.Trim().TrimEnd(","c)
            ' WhereClause and the service types are pasted into the text as given. WHERE 1 = 1
            ' lets each fragment start with AND. ORDER BY 2, 5 sorts by procedure description,
            ' then by scheme name.
            Dim sSql As String = "SELECT PRODESCRIPTION.PDC_CODE AS ""CODE"", PRODESCRIPTION.PDC_DESC AS ""PROCEDURE"", PROCATEGORY.PCC_DESC AS ""CATEGORY"", " &
                sOPRate & " AS ""OP RATE"", " & sScheme & " AS ""SCHEME"", " & sIPRate & " AS ""IP RATE"" FROM " & sFrom &
                " LEFT JOIN PROCATEGORY ON PROCATEGORY.PC_CODE = PRODESCRIPTION.PC_CODE WHERE 1 = 1 " &
                If(ServiceType = "", "", "AND PRODESCRIPTION.PDC_SERVICETYPE IN (" & ServiceType & ") ") & WhereClause &
                " ORDER BY 2, 5"
            Return Fill(sSql)
        End Function

        Public Function GetProcedureCategory() As DataTable
            Return Fill("SELECT PC_CODE AS ""PC_CODE"", PCC_DESC AS ""PCC_DESC"" FROM PROCATEGORY ORDER BY PCC_DESC")
        End Function

        ' All schemes for an empty code, else that one.
        Public Function GetSchemeforpatedit(ByVal sSchemeCode As String) As DataTable
            ' When @code is empty, the first test matches every row, so all schemes come back;
            ' otherwise only the matching code is returned.
            Return Fill("SELECT SCHEMECODE AS ""SCHEMECODE"", SCHEMENAME AS ""SCHEMENAME"" FROM SCHEME WHERE @code = '' OR SCHEMECODE = @code ORDER BY SCHEMENAME",
                        New NpgsqlParameter("code", sSchemeCode))
        End Function

    End Class

End Namespace
