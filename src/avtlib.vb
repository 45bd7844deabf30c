' Sets up and tears down a temp work folder and a per-executable browser emulation registry value,
' and builds self-contained HTML viewer files from resource text, a title and a Base64-encoded
' image. startUp must run first, because it fills the shared folder path that getTemViewerPath and
' cleanUp rely on. It also writes the registry value that cleanUp later deletes. Small helpers
' read image sizes, escape HTML, test prefixes and hold item records.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Drawing

''' <summary>
''' システムライブラリ
''' </summary>
Module avtlib
    ''' <summary>
    ''' The two item kinds stored in itemBean.type.
    ''' </summary>
    Public Const TYPE_PICTURE As Integer = 1
    Public Const TYPE_TENQ As Integer = 2

    ''' <summary>
    ''' Stays empty until startUp runs; before that getTemViewerPath yields just "\tmp.html".
    ''' </summary>
    Private tmpFolderName As String = ""
    Public Sub startUp()
        ' GetTempPath ends with a separator, so this gives a folder such as "...\Temp\AVTWORK".
        tmpFolderName = System.IO.Path.GetTempPath + "AVTWORK"
        If Directory.Exists(tmpFolderName) = False Then
            MkDir(tmpFolderName)
        End If
        setRegIE11Mode()
    End Sub
    ''' <summary>
    '''  後始末をする
    ''' </summary>
    Public Sub cleanUp()
        clearRegIE11Mode()
        If File.Exists(getTemViewerPath()) Then
            File.Delete(getTemViewerPath())
        End If
    End Sub
    Public Function getTemViewerPath() As String
        Return tmpFolderName + "\tmp.html"
    End Function
    ''' <summary>
    ''' ie11 モードにする設定を行う
    ''' </summary>
    Public Sub setRegIE11Mode()
        ' CreateSubKey opens the key or creates it if absent, under the current user only.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
        ' The value is named by the bare executable file name, so it applies only to this program.
        Dim aName = Path.GetFileName(Application.ExecutablePath)
        key.SetValue(aName, 11001, RegistryValueKind.DWord)
        key.Close()
    End Sub
    ''' <summary>
    ''' ie11 モードの設定を消す
    ''' </summary>
    Public Sub clearRegIE11Mode()
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True)
        Dim aName = Path.GetFileName(Application.ExecutablePath)
        ' Removes only the value written by setRegIE11Mode, so other entries under the key stay.
        key.DeleteValue(aName)
        key.Close()
    End Sub


    ''' <summary>
    ''' 画像からビューワーを作成する
    ''' </summary>
    Public Function SavePPPL(ByVal title As String, ByVal srcPath As String, ByVal destPath As String) As Boolean
        SavePPPL = False
        '出力ファイルを開く
        Using fsDest As New System.IO.FileStream(destPath,
                                    IO.FileMode.Create, IO.FileAccess.Write)
            ' The output is the three resource chunks in order, with the title after the first and
            ' the image's Base64 text after the second.
            writeText(fsDest, My.Resources.PPPL_1)
            writeText(fsDest, title)
            writeText(fsDest, My.Resources.PPPL_2)
            writeText(fsDest, TQBin2Base64(srcPath))
            writeText(fsDest, My.Resources.PPPL_3)
        End Using
        Return True
    End Function


    ''' <summary>
    ''' バイナリを Base64文字列に変換する
    ''' </summary>
    Public Function TQBin2Base64(ByVal srcPath As String) As String
        Dim data() As Byte
        Dim fs As New FileStream(srcPath, FileMode.Open, FileAccess.Read)

        ' The upper bound is length minus one, so the array holds exactly the whole file in
        ' memory.
        ReDim data(CInt(fs.Length - 1))

        fs.Read(data, 0, CInt(fs.Length))

        fs.Close()
        Return System.Convert.ToBase64String(data)
    End Function
    Private Sub writeText(ByVal fs As FileStream, ByVal str As String)
        ' GetBytes writes no byte-order mark even with True, so the chunks join without stray
        ' marks mid-file.
        Dim data() As Byte = (New UTF8Encoding(True)).GetBytes(str)
        fs.Write(data, 0, data.Length)
    End Sub
    Public Sub testImgProperty(ByVal path As String)
        Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(path)
        MsgBox(img.Width & "x" & img.Height & " ")
        img.Dispose()
    End Sub
    Public Function pictureSize(ByVal path As String) As Point
        Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(path)
        pictureSize.X = img.Width
        pictureSize.Y = img.Height
        img.Dispose()
    End Function
    Public Function sanitizeForHtml(ByVal srcStr As String) As String
        ' Ampersand goes first so the entities added later are not escaped again. CRLF is replaced
        ' before lone CR or LF so that one Windows break yields one <br>; for example "a&b" CRLF
        ' "c" becomes "a&amp;b<br>c".
        Return srcStr.Replace("&", "&amp;") _
                  .Replace("<", "&lt;") _
                  .Replace(">", "&gt;") _
                  .Replace("""", "&quot;") _
                  .Replace("'", "&apos;") _
                  .Replace(vbCrLf, "<br>").Replace(vbCr, "<br>").Replace(vbLf, "<br>")
    End Function
    Public Function beginWith(str As String, ptn As String) As Boolean
        ' This check runs first because Substring would throw on a longer ptn; ("ab","abc") gives
        ' False and ("abc","ab") gives True.
        If str.Length < ptn.Length Then
            Return False
        ElseIf str.Substring(0, ptn.Length) = ptn Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' A plain public-field record for one listed item, with no logic of its own.
    ''' </summary>
    Public Class itemBean
        Public filePath As String
        Public title As String
        Public caption As String
        Public listLabel As String
        Public type As Integer '1--->picture, 2---tenq mail
        Public mailSender As String
        Public recvAt As Date
    End Class
End Module
