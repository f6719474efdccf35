Imports System.IO
Imports System.Text

Namespace Telsano.IO

    ''' <summary>
    ''' ファイルに対する処理を行うクラス
    ''' </summary>
    Public Class AwFileProcessing

        ''' <summary>
        ''' All members are shared, so an instance carries no state.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' ファイルを読み取り、ファイル内のテキストを取得します。
        ''' </summary>
        ''' <param name="path">読み取るファイルのパスを指定します。</param>
        ''' <param name="enc">読み取りに使用する文字コードを指定します。</param>
        ''' <returns>ファイルのテキストを返します。</returns>
        Public Shared Function ReadText(ByVal path As String, ByVal enc As Encoding) As String
            ' A missing file returns "", the same as an empty file, so callers cannot tell the two
            ' apart from the result.
            If Not File.Exists(path) Then
                Return ""
            End If

            Dim retVal As String = ""

            ' The reader is created outside the Try, so errors opening the file, such as access
            ' denied, propagate to the caller. Errors during reading are swallowed and return "".
            Dim sr As New StreamReader(path, enc)

            Try
                retVal = sr.ReadToEnd()
                sr.Close()
            Catch
            End Try

            sr = Nothing

            ' This method and the other reading, writing, moving, copying and deleting methods end
            ' by forcing a full collection and waiting for pending finalizers, so each call pays
            ' that cost even on success.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルを読み取り、ファイル内のバイト列を取得します。
        ''' </summary>
        ''' <param name="path">読み取るファイルのパスを指定します。</param>
        ''' <returns>ファイルのバイト列を返します。</returns>
        Public Shared Function ReadBytes(ByVal path As String) As Byte()
            Dim retVal() As Byte = Nothing

            ' Unlike ReadText, a missing file returns Nothing here.
            If Not File.Exists(path) Then
                Return Nothing
            End If

            Dim fs As FileStream = Nothing
            Try
                fs = File.OpenRead(path)
                ' Fix truncates toward zero, and the length is narrowed to Integer. E.g. a 10-byte
                ' file gives fileSize 10 and ReDim retVal(9), ten bytes at indices 0 to 9; a
                ' zero-length file gives ReDim retVal(-1), an empty array.
                Dim fileSize As Integer = Fix(fs.Length)
                ReDim retVal(fileSize - 1)
                fs.Read(retVal, 0, fileSize)
                fs.Close()
            Catch
                ' On any failure the stream is closed and Nothing is returned, the same value as
                ' for a missing file.
                If fs IsNot Nothing Then fs.Close()
                retVal = Nothing
            Finally
                fs = Nothing

                GC.Collect()
                GC.WaitForPendingFinalizers()
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルに書き込みます。
        ''' </summary>
        ''' <param name="path">書き込むファイルのパスを指定します。</param>
        ''' <param name="enc">書き込みに使用する文字コードを指定します。</param>
        ''' <param name="text">書き込むテキストを指定します。</param>
        ''' <returns>書き込みに成功した場合はTrue、失敗した場合はFalseを返します。</returns>
        Public Shared Function WriteText(ByVal path As String, ByVal enc As Encoding, ByVal text As String) As Boolean
            Dim retVal As Boolean = True

            Dim sw As StreamWriter = Nothing
            Try
                ' False means overwrite: an existing file is truncated and a missing one is
                ' created. The encoding's preamble, such as a UTF-8 BOM, is written if the
                ' encoding has one.
                sw = New StreamWriter(path, False, enc)
                sw.Write(text)
                sw.Close()
            Catch
                ' Any exception, including a bad path or denied access, turns into a False result.
                retVal = False
            End Try

            sw = Nothing

            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルに書き込みます。
        ''' </summary>
        ''' <param name="path">書き込むファイルのパスを指定します。</param>
        ''' <param name="bytes">書き込みに使用するバイト列を指定します。</param>
        ''' <returns>書き込みに成功した場合はTrue、失敗した場合はFalseを返します。</returns>
        Public Shared Function WriteBytes(ByVal path As String, ByVal bytes() As Byte) As Boolean
            Dim retVal As Boolean = True

            Dim fs As FileStream = Nothing
            Try
                ' File.Create creates the file or truncates an existing one, so with Nothing bytes
                ' the result is an empty file and True.
                fs = File.Create(path)
                If Not bytes Is Nothing Then
                    fs.Write(bytes, 0, bytes.Length)
                End If
                fs.Close()
            Catch
                If fs IsNot Nothing Then fs.Close()
                retVal = False
            Finally
                fs = Nothing

                GC.Collect()
                GC.WaitForPendingFinalizers()
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルを移動します。
        ''' </summary>
        ''' <param name="srcPath">移動元のファイルパスを指定します。</param>
        ''' <param name="dstPath">移動先のファイルパスを指定します。</param>
        ''' <returns>移動に成功した場合はTrue、失敗した場合はFalseを返します。</returns>
        Public Shared Function Move(ByVal srcPath As String, ByVal dstPath As String) As Boolean
            ' A missing source returns False before File.Move is called. File.Move also throws
            ' when the destination file already exists, and that is turned into False.
            If Not File.Exists(srcPath) Then
                Return False
            End If

            Dim retVal As Boolean = True

            Try
                File.Move(srcPath, dstPath)
            Catch
                retVal = False
            End Try

            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルをコピーを行います。
        ''' </summary>
        ''' <param name="srcPath">コピー元のファイルパスを指定します。</param>
        ''' <param name="dstPath">コピー先のファイルパスを指定します。</param>
        ''' <returns>コピーに成功した場合はTrue、失敗した場合はFalseを返します。</returns>
        Public Shared Function Copy(ByVal srcPath As String, ByVal dstPath As String) As Boolean
            If Not File.Exists(srcPath) Then
                Return False
            End If

            Dim retVal As Boolean = True

            Try
                ' True lets the copy overwrite an existing destination file.
                File.Copy(srcPath, dstPath, True)
            Catch
                retVal = False
            End Try

            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルを削除します。
        ''' </summary>
        ''' <param name="path">削除するファイルのパスを指定します。</param>
        ''' <returns>削除に成功した場合はTrue、失敗した場合はFalseを返します。</returns>
        Public Shared Function Delete(ByVal path As String) As Boolean
            ' A missing file counts as failure here and returns False.
            If Not File.Exists(path) Then
                Return False
            End If

            Dim retVal As Boolean = True

            Try
                File.Delete(path)
            Catch
                retVal = False
            End Try

            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return retVal
        End Function

        ''' <summary>
        ''' ファイルに最終書き込みされた日時を取得します。
        ''' </summary>
        ''' <param name="path">取得するファイルのパスを指定します。</param>
        ''' <returns>最終書き込み日時を返します。</returns>
        Public Shared Function GetLastWriteTime(ByVal path As String) As DateTime
            Return File.GetLastWriteTime(path)
        End Function

        ''' <summary>
        ''' ファイルのサイズを取得します。
        ''' </summary>
        ''' <param name="path">取得するファイルのパスを指定します。</param>
        ''' <returns>ファイルのサイズを返します。</returns>
        Public Shared Function GetSize(ByVal path As String) As Long
            ' FileInfo.Length throws FileNotFoundException when the file does not exist, and it is
            ' not caught here.
            Dim fi As New FileInfo(path)
            Return fi.Length
        End Function

        ''' <summary>
        ''' パスとして恥さない文字を“_”に置換して、置換したファイル名を返します。
        ''' </summary>
        ''' <param name="srcFileName">置換するファイル名を指定します。</param>
        ''' <returns>パス使用可能文字に置換したファイル名を返します。</returns>
        Public Shared Function ConvertToAllowedFileName(ByVal srcFileName As String) As String
            Dim retVal As String = ""

            Dim i As Integer
            ' Each control character is replaced by "_" before the reserved characters below. E.g.
            ' "a:b?.txt" becomes "a_b_.txt".
            For i = 0 To srcFileName.Length - 1
                Dim s As String = srcFileName.Substring(i, 1)
                If Char.IsControl(s, 0) Then
                    retVal = retVal + "_"
                Else
                    retVal = retVal + s
                End If
            Next

            retVal = retVal.Replace("\", "_")
            retVal = retVal.Replace("/", "_")
            retVal = retVal.Replace(":", "_")
            ' Comma and semicolon are replaced as well as the characters Windows reserves.
            retVal = retVal.Replace(",", "_")
            retVal = retVal.Replace(";", "_")
            retVal = retVal.Replace("*", "_")
            retVal = retVal.Replace("?", "_")
            retVal = retVal.Replace("""", "_")
            retVal = retVal.Replace("<", "_")
            retVal = retVal.Replace(">", "_")
            retVal = retVal.Replace("|", "_")

            ' Trimming runs before the leading-dot check, so " .cfg" becomes ".cfg" and then
            ' "_.cfg". An empty input returns "".
            retVal = retVal.Trim()

            If retVal.StartsWith(".") Then
                retVal = "_" + retVal
            End If

            Return retVal
        End Function

        ''' <summary>
        ''' ユニークなファイルパスを返します。
        ''' </summary>
        ''' <param name="srcPath">ユニーク化するファイルパスを指定します。</param>
        ''' <returns>ユニークなファイルパスを返します。</returns>
        ''' <remarks>すでにファイルが存在する場合には、連番をファイル名に付与します。    （例）test.txt -> test(1).txt</remarks>
        Public Shared Function ConvertToUniquePath(ByVal srcPath As String) As String
            Dim retVal As String

            ' The path is split so that the counter can go between the name and the extension.
            Dim dir As String = Path.GetDirectoryName(srcPath)
            Dim name As String = Path.GetFileNameWithoutExtension(srcPath)
            Dim ext As String = Path.GetExtension(srcPath)

            Dim fixName As String = Path.Combine(dir, name)
            retVal = fixName

            ' E.g. for dir\test.txt where test.txt and test(1).txt exist, the loop tries (1), then
            ' (2), and returns dir\test(2).txt. If test.txt is free, the input path comes back
            ' rebuilt from its parts.
            If File.Exists(fixName + ext) Then
                Dim count As Integer = 1
                retVal = fixName + "(1)"
                While File.Exists(retVal + ext)
                    count = count + 1
                    retVal = fixName + "(" + count.ToString() + ")"
                End While
            End If

            ' The path is only checked, not created, so the caller must write the file to claim
            ' the name.
            Return (retVal + ext)
        End Function

    End Class

End Namespace
