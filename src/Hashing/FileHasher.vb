' Computes MD5 digests of a whole file's bytes, or of a string encoded with the system default
' code page, and returns the hex text that BitConverter produces. Both functions catch every
' exception and return an empty string instead, so callers get no exception to tell them a step
' failed.
Imports Microsoft.Win32
Imports System
Imports System.Data
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Namespace Hashing
    Class FileHasher
        ''' <summary>
        ''' 获得指定文件的MD5值
        ''' </summary>
        ''' <param name="fileName">指定文件名</param>
        ''' <returns>返回MD5值</returns>
        Public Shared Function ComputeFileHash(ByVal fileName As Object) As String
            Try
                ' FileShare.ReadWrite lets the file open even while other processes hold it open
                ' for reading or writing; fileName arrives as Object and is converted to a path at
                ' run time.
                Dim fs As New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Dim fileBytes As Byte()
                Dim retVal As Byte()
                Dim md5Provider As MD5
                Dim MD5Str As String
                ' The buffer matches the file length; for a zero-length file ReDim with upper
                ' bound -1 gives an empty array, and ComputeHash then hashes zero bytes.
                ReDim fileBytes(fs.Length - 1)
                fs.Read(fileBytes, 0, fs.Length)
                fs.Close()
                fs.Dispose()
                md5Provider = New System.Security.Cryptography.MD5CryptoServiceProvider()
                retVal = md5Provider.ComputeHash(fileBytes)
                ' The 16 digest bytes become uppercase hex pairs joined by dashes, so the result
                ' is always 47 characters long.
                MD5Str = BitConverter.ToString(retVal)
                Return MD5Str
            Catch ex As Exception
                Return ""
            End Try

        End Function

        ''' <summary>
        ''' 获取字符串的MD5值
        ''' </summary>
        ''' <param name="body">字符串</param>
        ''' <returns>返回MD5值</returns>
        Public Shared Function ComputeStringHash(ByVal body As Object) As String
            Try
                Dim retVal As Byte()
                Dim md5Provider As MD5
                Dim MD5Str As String
                md5Provider = New System.Security.Cryptography.MD5CryptoServiceProvider()
                ' DirectCast throws unless body is really a String, and Nothing makes GetBytes
                ' throw; the Catch turns either case into "".
                retVal = md5Provider.ComputeHash(System.Text.Encoding.Default.GetBytes(DirectCast(body, String)))
                MD5Str = BitConverter.ToString(retVal)
                Return MD5Str
            Catch ex As Exception
                Return ""
            End Try

        End Function

    End Class


End Namespace
