' A plain stand-in for Microsoft Publisher's automation types, so that frmProcessor runs without
' Publisher: only the members that it calls. A publication is a text file: a line "page" starts each
' page, and every other line is a shape, its fields split by tabs: its PbShapeType name, then for a
' picture its placed width and height in points and its image file's path. SaveAsPicture writes JPEG
' into a .jpg file and PNG into any other, a .wmf included, since Mono has no WMF encoder.
Imports System.Drawing
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoPictureColorType
        msoPictureAutomatic = 1
    End Enum

End Namespace

Namespace Microsoft.Office.Interop.Publisher

    ''' <summary>
    ''' 0 is none; the three named values mean 96, 150 and 300 dpi.
    ''' </summary>
    Public Enum PbPictureResolution
        pbPictureResolutionWeb_96dpi = 1
        pbPictureResolutionDesktopPrint_150dpi = 2
        pbPictureResolutionCommercialPrint_300dpi = 3
    End Enum

    Public Enum PbSaveOptions
        pbDoNotSaveChanges
    End Enum

    Public Enum PbShapeType
        pbPicture
        pbLinkedPicture
        pbTextFrame
    End Enum

    Public Enum PbImageFormat
        pbImageFormatJPEG
        pbImageFormatWMF
        pbImageFormatPNG
    End Enum

    Public Enum PbWizard
        pbWizardNone
    End Enum

    Public Enum PbFileFormat
        pbFilePublication
    End Enum

    Public Enum PbPictureInsertAs
        pbPictureInsertAsLinked
    End Enum

    Public Class Application
        ''' <summary>
        ''' Reads a publication; a file that isn't there throws, as Publisher's Open fails.
        ''' </summary>
        Public Function Open(ByVal sFileName As String, ByVal bReadOnly As Boolean, ByVal bAddToRecentFiles As Boolean, ByVal pSaveOptions As PbSaveOptions) As Document
            Dim aDoc As New Document
            For Each sLine As String In File.ReadAllLines(sFileName)
                If sLine = "page" Then
                    aDoc.Pages.Add(New Page(aDoc))
                ElseIf sLine <> "" Then
                    aDoc.Pages(aDoc.Pages.Count).Shapes.Add(New Shape(sLine))
                End If
            Next
            Return aDoc
        End Function

        ''' <summary>
        ''' A document of one empty page.
        ''' </summary>
        Public Function NewDocument(ByVal pWizard As PbWizard, ByVal iDesign As Integer) As Document
            Dim aDoc As New Document
            aDoc.Pages.Add(New Page(aDoc))
            Return aDoc
        End Function

        Public Sub Quit()
        End Sub
    End Class

    Public Class Document
        Public ReadOnly Property ActiveWindow As New Window
        Public ReadOnly Property ActiveView As New View
        Public ReadOnly Property Pages As New Pages
        Public ReadOnly Property PageSetup As New PageSetup

        Public Sub SaveAs(ByVal sFileName As String, ByVal pFormat As PbFileFormat, ByVal bAddToRecentFiles As Boolean)
            Dim aLines As New List(Of String)
            For Each aPage As Page In Pages
                aLines.Add("page")
                For Each aShape As Shape In aPage.Shapes
                    aLines.Add(aShape.sLine)
                Next
            Next
            File.WriteAllLines(sFileName, aLines)
        End Sub
    End Class

    Public Class Window
        Public Property Visible As Boolean = True
    End Class

    Public Class View
        Public Property ActivePage As Page
    End Class

    ''' <summary>
    ''' The page size in points, Letter until set.
    ''' </summary>
    Public Class PageSetup
        Public Property PageWidth As Single = 612
        Public Property PageHeight As Single = 792
    End Class

    ''' <summary>
    ''' A collection counted from 1, as Publisher's are.
    ''' </summary>
    Public Class PbCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Default Public Shadows ReadOnly Property Item(ByVal iIndex As Integer) As T
            Get
                Return MyBase.Item(iIndex - 1)
            End Get
        End Property
    End Class

    Public Class Pages
        Inherits PbCollection(Of Page)
    End Class

    Public Class Shapes
        Inherits PbCollection(Of Shape)

        ''' <summary>
        ''' Adds the shape that Shape.Copy put on the clipboard.
        ''' </summary>
        Public Sub Paste()
            Add(New Shape(System.Windows.Forms.Clipboard.GetText()))
        End Sub
    End Class

    Public Class Page
        Private ReadOnly aDoc As Document
        Public ReadOnly Property Shapes As New Shapes

        Friend Sub New(ByVal aDoc As Document)
            Me.aDoc = aDoc
        End Sub

        ''' <summary>
        ''' Draws the page, white, with its pictures in place, at the resolution's dpi.
        ''' </summary>
        Public Sub SaveAsPicture(ByVal sFileName As String, ByVal pRes As PbPictureResolution)
            Dim vRes As Integer = {0, 96, 150, 300}(pRes)
            Dim fScale As Single = vRes / 72
            Using aBitmap As New Bitmap(CInt(aDoc.PageSetup.PageWidth * fScale), CInt(aDoc.PageSetup.PageHeight * fScale))
                aBitmap.SetResolution(vRes, vRes)
                Using aGraphics As Graphics = Graphics.FromImage(aBitmap)
                    aGraphics.Clear(Color.White)
                    For Each aShape As Shape In Shapes
                        If aShape.Type = PbShapeType.pbPicture Or aShape.Type = PbShapeType.pbLinkedPicture Then
                            Using aImage As Image = aShape.PictureFormat.LoadImage()
                                aGraphics.DrawImage(aImage, aShape.Left * fScale, aShape.Top * fScale, aShape.Width * fScale, aShape.Height * fScale)
                            End Using
                        End If
                    Next
                End Using
                Using aStream As Stream = File.Create(sFileName)
                    aBitmap.Save(aStream, If(Path.GetExtension(sFileName).ToLower() = ".jpg", Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
                End Using
            End Using
        End Sub
    End Class

    Public Class Shape
        Friend ReadOnly asFields As String()
        Public ReadOnly Property PictureFormat As PictureFormat
        Public Property Top As Single
        Public Property Left As Single

        Friend Sub New(ByVal sLine As String)
            asFields = sLine.Split(vbTab)
            PictureFormat = New PictureFormat(Me)
        End Sub

        ''' <summary>
        ''' The shape's line in the publication.
        ''' </summary>
        Friend ReadOnly Property sLine As String
            Get
                Return String.Join(vbTab, asFields)
            End Get
        End Property

        Public ReadOnly Property Type As PbShapeType
            Get
                Return [Enum].Parse(GetType(PbShapeType), asFields(0))
            End Get
        End Property

        Public ReadOnly Property Width As Single
            Get
                Return Single.Parse(asFields(1), CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property Height As Single
            Get
                Return Single.Parse(asFields(2), CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>
        ''' Puts the shape's publication line on the clipboard, where Shapes.Paste takes it from.
        ''' </summary>
        Public Sub Copy()
            System.Windows.Forms.Clipboard.SetText(sLine)
        End Sub
    End Class

    Public Class PictureFormat
        Private ReadOnly aShape As Shape
        Public Property TransparentBackground As Microsoft.Office.Core.MsoTriState
        Public Property ColorType As Microsoft.Office.Core.MsoPictureColorType

        Friend Sub New(ByVal aShape As Shape)
            Me.aShape = aShape
        End Sub

        ''' <summary>
        ''' Read through a managed stream, where MONO_IOMAP maps the path.
        ''' </summary>
        Friend Function LoadImage() As Image
            Return Image.FromStream(New MemoryStream(File.ReadAllBytes(aShape.asFields(3))))
        End Function

        Public ReadOnly Property ImageFormat As PbImageFormat
            Get
                Using aImage As Image = LoadImage()
                    If aImage.RawFormat.Equals(Imaging.ImageFormat.Jpeg) Then Return PbImageFormat.pbImageFormatJPEG
                    If aImage.RawFormat.Equals(Imaging.ImageFormat.Wmf) Then Return PbImageFormat.pbImageFormatWMF
                    Return PbImageFormat.pbImageFormatPNG
                End Using
            End Get
        End Property

        ''' <summary>
        ''' The image's pixel width over its placed width in inches.
        ''' </summary>
        Public ReadOnly Property EffectiveResolution As Single
            Get
                Using aImage As Image = LoadImage()
                    Return aImage.Width * 72 / aShape.Width
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Makes the shape a linked picture of the file.
        ''' </summary>
        Public Sub Replace(ByVal sFileName As String, ByVal pInsertAs As PbPictureInsertAs)
            aShape.asFields(0) = PbShapeType.pbLinkedPicture.ToString()
            aShape.asFields(3) = sFileName
        End Sub
    End Class

End Namespace
