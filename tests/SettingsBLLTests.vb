Imports Cylaza.Sysatro.CAS.Domain
Imports Xunit

' The rate rules against the sample data of src/App_Data/schema.sql.
Public Class SettingsBLLTests

    Private Shared Function Codes(ByVal dt As DataTable, ByVal sColumn As String) As String
        ' Joins one column's values in row order, so each assertion checks both which rows came
        ' back and their order.
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(r) Convert.ToString(r(sColumn))))
    End Function

    <Fact>
    Public Sub ServiceTypeListKeepsOnlyThoseTypes()
        Dim bll As New SettingsBLL()
        ' The trailing comma of the service-type list is tolerated. Only L and R procedures whose
        ' description contains S remain.
        Assert.Equal("P009,P010,P011", Codes(bll.GetPRrocedureRateFD("AND  PRODESCRIPTION.PDC_DESC LIKE '%S%'  ", "'L',  'R',  ", "OP", "N"), "CODE"))
        ' With both filters empty, all 13 procedures come back.
        Assert.Equal(13, bll.GetPRrocedureRateFD("", "", "OP", "N").Rows.Count)
    End Sub

    <Fact>
    Public Sub SchemeRatesStandInTheirOwnColumn()
        Dim bll As New SettingsBLL()
        ' For OP with a scheme, the WhereClause may name SchemeOP, since that table is joined in.
        Dim dtOP As DataTable = bll.GetPRrocedureRateFD("AND  UPPER(SchemeOP.SC_CODE)= 'CORP'", "", "OP", "Y")
        Assert.Equal("CORPORATE PLAN,CORPORATE PLAN", Codes(dtOP, "SCHEME"))
        Assert.Equal("350.00,200.00", Codes(dtOP, "OP RATE"))
        Dim dtIP As DataTable = bll.GetPRrocedureRateFD("", "'D',  ", "IP", "Y")
        Assert.Equal("15500.00,16000.00", Codes(dtIP, "IP RATE"))
        ' With an IP scheme, OP RATE keeps the procedure's base rate.
        Assert.Equal("15000.00,15000.00", Codes(dtIP, "OP RATE"))
    End Sub

    <Fact>
    Public Sub SchemeListIsAllOrTheOneAskedFor()
        Dim bll As New SettingsBLL()
        ' An empty code lists both schemes, sorted by name.
        Assert.Equal("CORP,INS1", Codes(bll.GetSchemeforpatedit(""), "SCHEMECODE"))
        Assert.Equal("INS1", Codes(bll.GetSchemeforpatedit("INS1"), "SCHEMECODE"))
    End Sub

End Class
