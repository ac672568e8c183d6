Imports TaobaoCatch

Public Class TagManageTests
    <Fact>
    Public Sub CheckTagFindsOneTagInCommonIgnoringCase()
        ' Tags are comma-separated lists; one shared tag is enough whatever its case, and 1234
        ' does not count as a match for 12345.
        Assert.True(TagManage.CheckTag("12345,BFEBFBFF", "bfebfbff,999"))
        Assert.False(TagManage.CheckTag("12345,BFEBFBFF", "1234,999"))
    End Sub

    <Fact>
    Public Sub GetLicWithoutAReadableLicenceGivesNoTagAndToday()
        Dim file As String = IO.Path.GetTempFileName()
        Dim tag As String = "x"
        Dim lastdate As Date = #1/1/2020#
        ' The temp file is deleted at once, so GetLic gets a path to a file that does not exist.
        IO.File.Delete(file)
        TagManage.GetLic(file, tag, lastdate)
        Assert.Equal({"", Date.Today}, New Object() {tag, lastdate.Date})

        ' A second case where the file exists but holds no readable licence.
        IO.File.WriteAllBytes(file, New Byte(1023) {})
        ' GetLic sets tag and lastdate through its arguments, so they are reset before the second
        ' call.
        tag = "x"
        lastdate = #1/1/2020#
        TagManage.GetLic(file, tag, lastdate)
        IO.File.Delete(file)
        Assert.Equal({"", Date.Today}, New Object() {tag, lastdate.Date})
    End Sub

    <Fact>
    Public Sub BuilderLicRefusesALongLicenceWithoutATag()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        ' An empty tag with an end date ten days away must be refused.
        Dim e As Exception = Assert.ThrowsAny(Of Exception)(Sub() TagManage.BuilderLic(file, "", Date.Now.AddDays(10)))
        Assert.Equal("许可的时间太长！", e.Message)
        ' A refused licence must leave no file behind.
        Assert.False(IO.File.Exists(file))
    End Sub
End Class
