Imports MicoLibrary.sysUtils

' sysUtils' database rules, against the real database.
Public Class SysUtilsTests
    Public Sub New()
        TestDb.Open()
    End Sub

    <Fact>
    Public Sub GetFieldValueAddsTheSpaceAndGivesEmptyForNoRowOrNull()
        ' The where clause works with or without a leading space. A missing row and a null value
        ' both give an empty string.
        Assert.Equal("2026", getFieldValue("tbcwparam", "valstr", "where namstr='ysnownian'"))
        Assert.Equal("", getFieldValue("tbcwparam", "valstr", " where namstr='none'"))
        Assert.Equal("", getFieldValue("tbsystyp", "memo", " where kind=N'公司名称'"))
        Assert.Equal("", readValue(DBNull.Value, ShowTyp))
    End Sub

    <Fact>
    Public Sub AddYhQuotesForSqlAndDoublesQuotes()
        ' AddYh quotes the value and doubles its quote, so it survives the round trip.
        ExecSQL("insert into tbsystyp (kind,val) values (N'测试',N" & AddYh("it's") & ")", False)
        Assert.Equal("it's", getFieldValue("tbsystyp", "val", " where kind=N'测试' and val=N" & AddYh("it's", 3)))
    End Sub

    <Fact>
    Public Sub ExecSQLRunsBatchesClosesTheOpenReaderAndKeepsTheCommand()
        Dim rd As Object = Nothing, cm As Object = Nothing
        ' The reader and command come back through rd and cm. The next call closes that reader
        ' before running its two-statement batch and reuses the command on pubConn.
        ExecSQL("select namstr from tbcwparam", True, rd, True, cm)
        Dim first As Common.DbDataReader = rd
        Assert.True(rd.Read)
        ExecSQL("insert into tbcwparam (namstr,valstr) values ('b1','x');update tbcwparam set valstr='y' where namstr='b1'", False, rd, True, cm)
        Assert.True(first.IsClosed)
        Assert.Same(pubConn, cm.Connection)
        Assert.Equal("y", getFieldValue("tbcwparam", "valstr", " where namstr='b1'"))
    End Sub

    <Fact>
    Public Sub GetFieldValuesFillsTheHashByAliasOrTheList()
        ' The hash is cleared first and filled by column alias, so the stale key is gone and two
        ' entries remain. The ComboBox is emptied and filled from the list.
        pubTempHash1("stale") = 1
        Assert.True(getFieldValues("tbsystyp", "isnull(sysid*0,0) E4,val DAT11234", " where kind=N'公司名称'", False, pubTempHash1, Nothing))
        Assert.Equal(2, pubTempHash1.Count)
        Assert.Equal(0, pubTempHash1("E4"))
        Assert.Equal("示例公司", pubTempHash1("DAT11234"))
        Dim cmb As New ComboBox
        cmb.Items.Add("old")
        getFieldValues("tbsystyp", "val", "where kind=N'公司名称'", True, pubTempHash2, cmb)
        Assert.Equal(New Object() {"示例公司"}, cmb.Items.Cast(Of Object).ToArray)
    End Sub

    <Fact>
    Public Sub ModInitPutsEveryColumnUnderItsUpperCaseName()
        Dim hash As New Hashtable
        ' Every column of module "0" goes into the hash under its upper-case name, and a null
        ' column becomes an empty string.
        ModInit("0", hash)
        Assert.Equal("空白窗口", hash("MODNAM"))
        Assert.Equal("", hash("HJ4_PIC_F"))
    End Sub
End Class
