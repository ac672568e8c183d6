Imports System.Text
Imports Wmi

Public Class TagManage
    Public Shared Function GetTag() As String
        Dim strTag As String = ""

        Dim odiskSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        For Each odisk As ManagementObject In odiskSearcher.Get()
            ' Drives without a positive signature are skipped, so processor IDs are used only when
            ' no disk qualifies.
            If odisk("Signature") > 0 Then
                strTag &= "," & odisk("Signature")
            End If
        Next

        If strTag.Length = 0 Then
            Dim oCPUSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
            For Each oCPU As ManagementObject In oCPUSearcher.Get()
                strTag &= "," & oCPU("ProcessorId")
            Next
        End If

        ' Substring(1) drops the leading comma; if nothing was collected, the string is empty and
        ' Substring(1) throws.
        Return strTag.Substring(1).Trim
    End Function

    ''' <summary>
    ''' Tags match when any comma-separated element equals any element of the other tag, ignoring
    ''' case; two empty tags each split to one empty element and match.
    ''' </summary>
    Public Shared Function CheckTag(ByVal tag1 As String, ByVal tag2 As String) As Boolean
        Dim strTags1 As String() = tag1.Split(",")
        Dim strTags2 As String() = tag2.Split(",")

        Dim i As Integer
        Dim k As Integer
        For i = 0 To strTags1.Length - 1
            For k = 0 To strTags2.Length - 1
                If strTags1(i).ToLower = strTags2(k).ToLower Then
                    Return True
                End If
            Next
        Next

        Return False
    End Function

    Public Shared Sub BuilderLic(ByVal strpath As String, ByVal tag As String, ByVal lastdate As Date)
        ' A license with no tag may expire at most 3 days from now.
        If tag.Length = 0 Then
            If DateDiff(DateInterval.Day, Date.Now, lastdate) > 3 Then
                Throw New Exception("许可的时间太长！")
            End If
        End If

        Dim intmonth As Integer = lastdate.ToString("MM")
        Dim intmonthRate As Integer
        Dim r As New Random

        ' Next(2, 20) yields 2..19 and Next(2, 8) yields 2..7, inside the ranges that GetLic
        ' accepts.
        intmonthRate = r.Next(2, 20)

        Dim intday As Integer = CInt(lastdate.ToString("dd"))
        Dim intdayRate As Integer = r.Next(2, 8)
        intday *= intdayRate
        intmonth *= intmonthRate

        ' Example: 15 March 2012 with dayRate 4 and monthRate 10 gives "tag 2012 60 30 4 10".
        Dim strValue As String = tag & " " & lastdate.ToString("yyyy") & " " & intday & " " & intmonth & " " & intdayRate & " " & intmonthRate
        Dim bytval As Byte() = System.Text.Encoding.Default.GetBytes(strValue)

        FileBuild.BuildLic(strpath, bytval)
    End Sub

    ''' <summary>
    ''' Truncates or right-pads with spaces so the result has exactly the given length.
    ''' </summary>
    Private Shared Function Format(ByVal str As String, ByVal length As Integer) As String
        Dim abc1 As Integer = str.Length

        If length < abc1 Then
            Return str.Substring(0, length)
        ElseIf length = abc1 Then
            Return str
        End If

        abc1 = length - abc1

        Dim i As Integer

        For i = 1 To abc1
            str &= " "
        Next

        Return str
    End Function

    Public Shared Sub GetLic(ByVal strpath As String _
                             , ByRef tag As String _
                             , ByRef lastdate As Date)
        Try
            ' Defaults returned when parsing stops early, although tag keeps its parsed value
            ' after the first field.
            tag = ""
            lastdate = Date.Now

            Dim bytval As Byte() = FileBuild.GetLicData(strpath)
            Dim strvalue As String = System.Text.Encoding.Default.GetString(bytval)
            Dim abc1 As Integer = strvalue.IndexOf(" ")

            If abc1 < 0 Then
                Return
            End If

            tag = strvalue.Substring(0, abc1).Trim

            Dim intYear As Integer = 0
            Dim intMonth As Integer = 0
            Dim intDay As Integer = 0
            Dim strOne As String

            strvalue = strvalue.Substring(abc1 + 1).Trim
            abc1 = strvalue.IndexOf(" ")
            If abc1 < 0 Then
                Return
            End If

            strOne = strvalue.Substring(0, abc1).Trim
            If Not IsNumeric(strOne) Then
                Return
            End If
            intYear = strOne

            ' Only years 2009 through 2015 are accepted.
            If intYear < 2009 Or intYear > 2015 Then
                Return
            End If

            strvalue = strvalue.Substring(abc1 + 1)
            abc1 = strvalue.IndexOf(" ")
            If abc1 < 0 Then
                Return
            End If

            strOne = strvalue.Substring(0, abc1).Trim
            If Not IsNumeric(strOne) Then
                Return
            End If
            intDay = strOne

            strvalue = strvalue.Substring(abc1 + 1)
            abc1 = strvalue.IndexOf(" ")
            If abc1 = 0 Then
                Return
            End If

            strOne = strvalue.Substring(0, abc1).Trim
            If Not IsNumeric(strOne) Then
                Return
            End If
            intMonth = strOne

            strvalue = strvalue.Substring(abc1 + 1)
            abc1 = strvalue.IndexOf(" ")
            If abc1 < 0 Then
                Return
            End If

            strOne = strvalue.Substring(0, abc1).Trim
            If Not IsNumeric(strOne) Then
                Return
            End If
            Dim intDayRate As Integer = strOne

            If intDayRate < 2 Or intDayRate > 8 Then
                Return
            End If

            ' Reverses the multiplication in BuilderLic; for the example, 60 / 4 gives day 15 and
            ' 30 / 10 gives month 3.
            intDay = CInt(intDay / intDayRate)

            If intDay < 0 Or intDay > 31 Then
                Return
            End If

            ' The rest of the string, with no trailing space, is the month multiplier.
            strOne = strvalue.Substring(abc1 + 1)
            If Not IsNumeric(strOne) Then
                Return
            End If
            Dim intMonthRate As Integer = strOne

            If intMonthRate < 2 Or intMonthRate > 20 Then
                Return
            End If

            intMonth = intMonth / intMonthRate

            If intMonth < 0 Or intMonth > 12 Then
                Return
            End If

            ' The built "yyyy-M-d" text is converted to a Date; a combination that does not form a
            ' valid date throws, and the Catch resets both outputs.
            lastdate = intYear & "-" & intMonth & "-" & intDay
        Catch ex As Exception
            tag = ""
            lastdate = Date.Now
        End Try
    End Sub
End Class
