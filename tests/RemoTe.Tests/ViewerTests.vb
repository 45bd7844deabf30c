Imports System.IO
Imports Xunit

Public Class ViewerTests
    <Fact>
    Public Sub savePPPLWrapsTitleAndImageInThePieces()
        ' SavePPPL must return True and write exactly the three resource pieces, with the title
        ' and the image's base64 placed between them.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "remote-test-" & Guid.NewGuid.ToString("N"))).FullName
        Dim img = makeImage(dir, "tenq.jpg", 2048, 1024)
        Dim dest = Path.Combine(dir, "tenq.jpg.html")
        Assert.True(avtlib.SavePPPL("天球 & 写真", img, dest))

        Dim b64 = Convert.ToBase64String(File.ReadAllBytes(img))
        Dim page = File.ReadAllText(dest)
        Assert.Equal(RemoTe.My.Resources.PPPL_1 & "天球 & 写真" & RemoTe.My.Resources.PPPL_2 & b64 & RemoTe.My.Resources.PPPL_3, page)
        ' The title is inserted as given, with the ampersand left unescaped.
        Assert.Contains("<title>天球 & 写真</title>", page)
        Assert.Contains("src=""data:image/jpeg;base64," & b64 & """", page)
    End Sub
End Class
