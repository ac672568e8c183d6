''' <summary>
''' Hides a license byte array among random bytes in a 1024-byte file and reads it back. BuildLic
''' splits the buffer into slots of iDot bytes and makes byte 1 point at the length byte. Each
''' license byte sits at a random offset inside its slot, with that offset stored at the slot's
''' first byte, and GetLicData repeats the arithmetic to recover them.
''' </summary>
Public Class FileBuild
    Public Shared Sub BuildLic(ByVal strPath As String, ByVal lic() As Byte)
        Dim buffer As Byte()

        Dim s As IO.FileStream
        Dim r As Random
        Dim i As Integer
        Dim iDot, ii As Integer

        ' For a 3-byte license iDot is 1024\4 = 256, so slots start at 256, 512 and 768, and
        ' offsets run from 1 to 249.
        iDot = 1024 \ (lic.Length + 1)
        ReDim buffer(1024)

        r = New Random()
        For i = 0 To 1024
            buffer(i) = r.Next(0, 250)
        Next

        buffer(0) = 1
        If iDot > 255 Then
            buffer(1) = r.Next(2, 250)
        Else
            buffer(1) = r.Next(2, iDot - 1)
        End If
        buffer(buffer(1)) = lic.Length

        For i = 0 To lic.Length - 1
            If iDot > 255 Then
                ii = r.Next(1, 250)
            Else
                ii = r.Next(1, iDot)
            End If
            buffer((i + 1) * iDot) = CType(ii, Byte)
            buffer((i + 1) * iDot + ii) = lic(i)
        Next

        IO.File.Delete(strPath)
        s = IO.File.Create(strPath)
        s.Write(buffer, 0, 1024)
        s.Flush()
        s.Close()
    End Sub
    Public Shared Function GetLicData(ByVal strPath As String) As Byte()
        Dim buffer() As Byte
        Dim strData() As Byte
        Dim s As IO.FileStream
        Dim iDot, ii, i As Integer

        ReDim buffer(1024)
        s = System.IO.File.OpenRead(strPath)
        s.Read(buffer, 0, 1024)

        s.Close()

        ii = buffer(buffer(1))
        ReDim strData(ii - 1)
        iDot = 1024 \ (ii + 1)
        For i = 0 To ii - 1
            ' The For bound was fixed from the length when the loop began, so reusing ii for each
            ' offset does not change the count.
            ii = buffer((i + 1) * iDot)
            strData(i) = buffer((i + 1) * iDot + ii)
        Next


        Return strData

    End Function

End Class
