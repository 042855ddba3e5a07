Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Publisher
Imports Publisher_Image_Resampler
Imports Xunit

''' <summary>
''' frmProcessor's jobs, on publications in the stand-in's form that each test makes in a folder of its own.
''' </summary>
Public Class frmProcessorTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own random temporary
    ''' folder, and its files can't collide with another test's.
    ''' </summary>
    Private ReadOnly sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>
    ''' Writes a square picture of that pixel width, JPEG or PNG by its name, and returns its path.
    ''' </summary>
    Private Function MakeImage(ByVal sName As String, ByVal iWidth As Integer) As String
        Dim sFile As String = Path.Combine(sDir, sName)
        ' The stream is disposed before the path is returned, so the image can be read again at
        ' once; a name ending in ".jpg" gives JPEG and every other name gives PNG.
        Using aBitmap As New Bitmap(iWidth, iWidth), aStream As Stream = File.Create(sFile)
            aBitmap.Save(aStream, If(sName.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
        End Using
        Return sFile
    End Function

    ''' <summary>
    ''' A publication line of a picture placed that many points wide and high.
    ''' </summary>
    Private Function PictureLine(ByVal sType As String, ByVal iPoints As Integer, ByVal sFile As String) As String
        Return String.Join(vbTab, sType, iPoints, iPoints, sFile)
    End Function

    Private Function MakePublication(ParamArray asLines As String()) As String
        ' Each call writes the same in.pub, so a second call in one test replaces the first
        ' publication.
        Dim sFile As String = Path.Combine(sDir, "in.pub")
        File.WriteAllLines(sFile, asLines)
        Return sFile
    End Function

    Private Shared Function PixelWidth(ByVal sFile As String) As Integer
        Using aImage As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(sFile)))
            Return aImage.Width
        End Using
    End Function

    <Fact>
    Public Sub StartShowsTheWindowWithItsTitleAndIcon()
        Using oForm As New frmProcessor
            oForm.Show()
            Assert.True(oForm.Visible)
            Assert.Equal("Publisher Image Resampler", oForm.Text)
            Assert.Equal(1, oForm.Icon.Width)
        End Using
    End Sub

    <Fact>
    Public Sub GetVResGivesTheDpiOfEachResolutionAndMinusOneForAnother()
        Using oForm As New frmProcessor
            Assert.Equal(96, oForm.GetVRes(PbPictureResolution.pbPictureResolutionWeb_96dpi))
            Assert.Equal(150, oForm.GetVRes(PbPictureResolution.pbPictureResolutionDesktopPrint_150dpi))
            Assert.Equal(300, oForm.GetVRes(PbPictureResolution.pbPictureResolutionCommercialPrint_300dpi))
            ' A resolution of 0 is none, and it maps to -1.
            Assert.Equal(-1, oForm.GetVRes(0))
        End Using
    End Sub

    ''' <summary>
    ''' Opens a publication of that one picture, downsamples it to 150 dpi into the file, saves the
    ''' publication and returns the picture's saved line.
    ''' </summary>
    Private Function Downsample(ByVal sLine As String, ByVal sFile As String) As String
        ' "page" and then the line give one page holding one shape, which the 1-based Pages(1) and
        ' Item(1) reach.
        Dim aDoc As Document = New Microsoft.Office.Interop.Publisher.Application().Open(MakePublication("page", sLine), False, False, PbSaveOptions.pbDoNotSaveChanges)
        Using oForm As New frmProcessor
            Assert.True(oForm.DownsampleImage(aDoc.Pages(1).Shapes.Item(1), sFile, PbPictureResolution.pbPictureResolutionDesktopPrint_150dpi))
        End Using
        aDoc.SaveAs(Path.Combine(sDir, "out.pub"), PbFileFormat.pbFilePublication, False)
        ' Index 1 skips the "page" line that SaveAs writes first.
        Return File.ReadAllLines(Path.Combine(sDir, "out.pub"))(1)
    End Function

    <Fact>
    Public Sub DownsampleImageExportsAPictureAboveTheTargetAndRelinksIt()
        ' 600 pixels placed 2 inches wide is 300 dpi.
        Dim sFile As String = Path.Combine(sDir, "1.png")
        Assert.Equal(PictureLine("pbLinkedPicture", 144, sFile), Downsample(PictureLine("pbPicture", 144, MakeImage("a.png", 600)), sFile))
        ' At the 150 dpi target, 2 inches need 150 × 2 = 300 pixels.
        Assert.Equal(300, PixelWidth(sFile))
    End Sub

    <Fact>
    Public Sub DownsampleImageLeavesAPictureAtTheTargetAndDeletesTheTargetFile()
        ' 300 pixels placed 2 inches wide is exactly 150 dpi.
        Dim sLine As String = PictureLine("pbPicture", 144, MakeImage("a.png", 300))
        ' The target file is made beforehand so the test can see that it is removed.
        Dim sFile As String = MakeImage("1.png", 10)
        Assert.Equal(sLine, Downsample(sLine, sFile))
        Assert.False(File.Exists(sFile))
    End Sub

    ''' <summary>
    ''' Fills the window's boxes, checks 150 dpi and clicks Process, answering the save dialog, if it opens,
    ''' with out.pub in the test's folder.
    ''' </summary>
    Private Sub Process(ByVal oForm As frmProcessor, ByVal sFileName As String, ByVal sFolder As String)
        ' Process's click can open a modal save dialog that blocks PerformClick. This timer ticks
        ' inside the dialog's message loop and answers it; if no dialog opens, the timer is
        ' disposed without ever ticking.
        Using aTimer As New Timer With {.Interval = 100}
            AddHandler aTimer.Tick, Sub()
                                        For Each aDialog As Form In System.Windows.Forms.Application.OpenForms
                                            ' Any open form other than the main window is taken to
                                            ' be the dialog, and the timer stops first so that it
                                            ' answers only once.
                                            If aDialog IsNot oForm Then
                                                aTimer.Stop()
                                                aDialog.ActiveControl.Text = Path.Combine(sDir, "out.pub")
                                                aDialog.AcceptButton.PerformClick()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            oForm.Show()
            oForm.Controls("txtFileName").Text = sFileName
            oForm.Controls("txtFolder").Text = sFolder
            CType(oForm.Controls("rb150"), RadioButton).Checked = True
            aTimer.Start()
            ' The click runs the whole job synchronously, so everything is done when it returns.
            oForm.AcceptButton.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub ProcessResamplesThePicturesAboveTheTargetAndSavesThePublication()
        Clipboard.Clear()
        Dim sAtTarget As String = PictureLine("pbPicture", 144, MakeImage("b.png", 300))
        ' Page 1 holds a 600-pixel JPEG over 2 inches (300 dpi) and a text frame. Page 2 holds a
        ' 300-pixel PNG over 2 inches (exactly 150 dpi) and a 400-pixel PNG over 1 inch (400 dpi).
        Dim sFileName As String = MakePublication("page", PictureLine("pbPicture", 144, MakeImage("a.jpg", 600)), "pbTextFrame" & vbTab & "Hello",
                                                  "page", sAtTarget, PictureLine("pbLinkedPicture", 72, MakeImage("c.png", 400)))
        Dim sFolder As String = Directory.CreateDirectory(Path.Combine(sDir, "out")).FullName
        Using oForm As New frmProcessor
            Process(oForm, sFileName, sFolder)
        End Using
        ' Only the two pictures above the target get exported files, each with an extension that
        ' follows its image format.
        Assert.Equal({"1.jpg", "3.png"}, Directory.GetFiles(sFolder).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s))
        Assert.Equal(300, PixelWidth(Path.Combine(sFolder, "1.jpg")))
        ' The 1-inch picture at 150 dpi becomes 150 pixels wide.
        Assert.Equal(150, PixelWidth(Path.Combine(sFolder, "3.png")))
        ' The resampled pictures are relinked at their old sizes, while the text frame and the
        ' picture already at the target keep their lines.
        Assert.Equal({"page", PictureLine("pbLinkedPicture", 144, sFolder & "\1.jpg"), "pbTextFrame" & vbTab & "Hello",
                      "page", sAtTarget, PictureLine("pbLinkedPicture", 72, sFolder & "\3.png")}, File.ReadAllLines(Path.Combine(sDir, "out.pub")))
    End Sub

    <Fact>
    Public Sub ProcessStopsWithoutWritingOnAnEmptyFieldAMissingFolderOrAnUnreadablePicture()
        ' The publication itself is valid, so each of the first three calls fails only on its
        ' single bad input.
        Dim sFileName As String = MakePublication("page", PictureLine("pbPicture", 144, MakeImage("a.png", 600)))
        Dim sFolder As String = Directory.CreateDirectory(Path.Combine(sDir, "out")).FullName
        Using oForm As New frmProcessor
            Process(oForm, "", sFolder)
            Process(oForm, sFileName, "")
            ' The missing folder is not created by the call.
            Process(oForm, sFileName, Path.Combine(sDir, "missing"))
            ' The error goes on, and the window is given back.
            Assert.Throws(Of FileNotFoundException)(Sub() Process(oForm, MakePublication("page", PictureLine("pbPicture", 144, Path.Combine(sDir, "gone.png"))), sFolder))
            Assert.True(oForm.Enabled)
            Assert.Equal(168, oForm.Height)
        End Using
        ' None of the four calls writes an exported picture.
        Assert.Empty(Directory.GetFiles(sFolder))
        ' No out.pub was saved, and the failing call's MakePublication replaced in.pub, so only
        ' the test's own files remain.
        Assert.Equal({"a.png", "in.pub", "out"}, Directory.GetFileSystemEntries(sDir).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s))
    End Sub
End Class
