' Opens a Publisher publication in a hidden Publisher instance, walks every shape on every page,
' and re-renders each picture whose effective resolution is above the chosen dpi into a numbered
' file in a chosen folder, then relinks the shape to that file. cmdOK_Click checks the inputs,
' drives the page and shape loops with their progress bars, and finally offers to save the changed
' publication under a new name. DownsampleImage does the work for one picture, using a second,
' throwaway Publisher instance. GetVRes turns the chosen resolution into the dpi number used to
' decide which pictures need resampling. The clipboard is saved before the loop and restored after
' it, because each resampling copies a shape.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Publisher
Imports Scripting
Public Class frmProcessor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        ' The path is copied only when the dialog is not cancelled, so an earlier choice survives
        ' a cancel.
        If ofdBrowse.ShowDialog() <> DialogResult.Cancel Then
            txtFileName.Text = ofdBrowse.FileName
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        End
    End Sub

    ''' <summary>
    ''' For any other resolution value this returns -1, and any effective resolution of zero or more
    ''' is above that, so such a picture would always be resampled.
    ''' </summary>
    Public Function GetVRes(ByVal pRes As PbPictureResolution) As Integer
        If pRes = PbPictureResolution.pbPictureResolutionWeb_96dpi Then Return 96
        If pRes = PbPictureResolution.pbPictureResolutionDesktopPrint_150dpi Then Return 150
        If pRes = PbPictureResolution.pbPictureResolutionCommercialPrint_300dpi Then Return 300
        Return -1
    End Function
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The output folder is checked first, then the source file, then the resolution choice,
        ' and each failure only beeps.
        If txtFolder.Text = "" Then
            Beep()
            Return
        End If
        Dim aDoc As Microsoft.Office.Interop.Publisher.Document
        If txtFileName.Text = "" Then
            Beep()
            Return
        End If

        If rb96.Checked Or rb150.Checked Or rb300.Checked Then
            Dim oApp As New Microsoft.Office.Interop.Publisher.Application
            Dim sFileName As String
            Dim sFolderName As String
            sFileName = txtFileName.Text
            Try
                aDoc = oApp.Open(sFileName, False, False, PbSaveOptions.pbDoNotSaveChanges)
                aDoc.ActiveWindow.Visible = False
                Dim aPageRes As PbPictureResolution
                If rb96.Checked Then aPageRes = PbPictureResolution.pbPictureResolutionWeb_96dpi
                If rb150.Checked Then aPageRes = PbPictureResolution.pbPictureResolutionDesktopPrint_150dpi
                If rb300.Checked Then aPageRes = PbPictureResolution.pbPictureResolutionCommercialPrint_300dpi
                ' A value of 0 means none of the three choices set a resolution.
                If aPageRes = 0 Then
                    Beep()
                    Return
                End If
                Dim aFSO As New Scripting.FileSystemObject
                sFolderName = txtFolder.Text
                If Not aFSO.FolderExists(sFolderName) Then
                    Beep()
                    oApp.Quit()
                    Return
                End If
                Dim aFolder As Scripting.Folder
                aFolder = aFSO.GetFolder(sFolderName)
                ' Only files directly in the folder are counted, so a folder that holds only
                ' subfolders gives no prompt.
                If aFolder.Files.Count <> 0 Then
                    Dim ret As DialogResult = MsgBox("The folder you have selected is not empty. Existing files in this folder may be overwritten if you continue. OK to continue?", MsgBoxStyle.OKCancel Or MsgBoxStyle.Question, "Overwrite existing files?")
                    If ret = DialogResult.Cancel Then
                        oApp.Quit()
                        Return
                    End If
                End If
                ' The form is disabled because DoEvents inside the loops would otherwise let the
                ' buttons be clicked again mid-run.
                Me.Enabled = False
                Me.Height = 248
                ' DownsampleImage copies each picture it resamples, which overwrites the user's
                ' clipboard.
                Dim uobject As System.Windows.Forms.IDataObject = Clipboard.GetDataObject
                Dim aPage As Microsoft.Office.Interop.Publisher.Page
                Dim aShape As Microsoft.Office.Interop.Publisher.Shape
                Dim PicFile As String
                ' iPicture numbers pictures across the whole document, which keeps export file names
                ' unique. iPage counts pages and iShape counts shapes on the current page.
                Dim iPicture As Integer = 0, iPage As Integer = 0, iShape As Integer = 0
                For Each aPage In aDoc.Pages
                    aDoc.ActiveView.ActivePage = aPage
                    lblOverall.Text = "Processing page " & iPage + 1 & " of " & aDoc.Pages.Count
                    ' The bar shows pages finished before this one; for page 3 of 4, iPage is 2,
                    ' so the value is 2 / 4 * 100 = 50, and it reaches 100 only after the loop.
                    pbOverall.Value = Int(iPage / aDoc.Pages.Count * 100)
                    iPage += 1
                    iShape = 0
                    System.Windows.Forms.Application.DoEvents()
                    For Each aShape In aPage.Shapes
                        lblPage.Text = "Processing shape " & iShape + 1 & " of " & aPage.Shapes.Count
                        pbPage.Value = Int(iShape / aPage.Shapes.Count * 100)
                        iShape += 1
                        System.Windows.Forms.Application.DoEvents()
                        If ((aShape.Type = PbShapeType.pbPicture) Or (aShape.Type = PbShapeType.pbLinkedPicture)) Then
                            iPicture += 1
                            ' The file name is the running picture number plus an extension that
                            ' follows the source format, so the third picture, if it is a JPEG,
                            ' becomes folder\3.jpg. Every format other than JPEG and WMF gets
                            ' .png.
                            Select Case aShape.PictureFormat.ImageFormat
                                Case PbImageFormat.pbImageFormatJPEG
                                    PicFile = sFolderName & "\" & iPicture & ".jpg"
                                Case PbImageFormat.pbImageFormatWMF
                                    PicFile = sFolderName & "\" & iPicture & ".wmf"
                                Case Else
                                    PicFile = sFolderName & "\" & iPicture & ".png"
                            End Select
                            ' The Boolean result is not used.
                            DownsampleImage(aShape, PicFile, aPageRes)
                        End If
                    Next aShape
                Next aPage
                Me.Height = 208
                lblOverall.Text = "Resampling complete!"
                pbOverall.Value = 100
                'restore the clipboard contents
                If uobject IsNot Nothing Then Clipboard.SetDataObject(uobject, True)
                If sfdSave.ShowDialog() <> DialogResult.Cancel Then
                    Try
                        ' Saving as a new file keeps the source publication unchanged; a failed
                        ' save only shows a message, and the form is restored either way.
                        aDoc.SaveAs(sfdSave.FileName, PbFileFormat.pbFilePublication, False)
                    Catch ex As Exception
                        MsgBox("An error occurred trying to save the file. Please make sure that the target file is not the same as the original file, and that the target file is not currently open in Publisher.")
                    End Try
                    Me.Height = 168
                    Me.Enabled = True
                    oApp.Quit()
                Else
                    Me.Height = 168
                    Me.Enabled = True
                    oApp.Quit()
                End If
            Catch ex As Exception
                ' Gives the window back and quits Publisher before the error goes on to the caller.
                Me.Height = 168
                Me.Enabled = True
                oApp.Quit()
                Throw
            End Try
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Exports one picture at the given resolution and returns True in both branches. It pastes a
    ''' copy of the shape into a new document, makes the page exactly the size of the shape, saves
    ''' that page as a picture, and points the original shape at the saved file.
    ''' </summary>
    Public Function DownsampleImage(ByRef aShape As Microsoft.Office.Interop.Publisher.Shape, ByVal file As String, ByVal pRes As PbPictureResolution) As Boolean
        Dim aFSO As Scripting.FileSystemObject
        Dim vRes As Integer = GetVRes(pRes)
        aFSO = New Scripting.FileSystemObject
        ' A file already at the target name is deleted first, so the export does not collide with
        ' it.
        If aFSO.FileExists(file) Then
            Dim aFile As Scripting.File = aFSO.GetFile(file)
            aFile.Delete(False)
        End If
        ' Only pictures above the target dpi are touched. For example, with a 150 dpi target, a
        ' picture at 300 effective dpi is resampled, while one at 120 dpi is left as it is.
        If aShape.PictureFormat.EffectiveResolution > vRes Then
            aShape.Copy()
            Dim p As New Microsoft.Office.Interop.Publisher.Application
            Dim aDoc As Microsoft.Office.Interop.Publisher.Document
            Try
                ' The document is created in its own hidden instance, so the pasted shape is the
                ' only shape on page 1 and Item(1) finds it.
                aDoc = p.NewDocument(PbWizard.pbWizardNone, -1)
                aDoc.ActiveWindow.Visible = False
                aDoc.Pages(1).Shapes.Paste()
                Dim newShape As Microsoft.Office.Interop.Publisher.Shape = aDoc.Pages(1).Shapes.Item(1)
                Dim newFormat As Microsoft.Office.Interop.Publisher.PictureFormat
                newFormat = newShape.PictureFormat
                ' Transparency is switched off and the color type is set to automatic before the
                ' page is rendered.
                newFormat.TransparentBackground = MsoTriState.msoFalse
                newFormat.ColorType = MsoPictureColorType.msoPictureAutomatic
                newFormat = Nothing
                ' Sizing the page to the shape and moving the shape to the top left corner makes
                ' the saved page image hold just the picture.
                aDoc.PageSetup.PageHeight = newShape.Height
                aDoc.PageSetup.PageWidth = newShape.Width
                newShape.Top = 0
                newShape.Left = 0
                newShape = Nothing
                aDoc.Pages(1).SaveAsPicture(file, pRes)
                ' The original shape is linked to the exported file, so the publication now refers
                ' to the files in the output folder.
                aShape.PictureFormat.Replace(file, PbPictureInsertAs.pbPictureInsertAsLinked)
                aDoc = Nothing
            Finally
                ' Quits the hidden instance, and with it its document, after each picture, also when
                ' the export fails.
                p.Quit()
            End Try
            p = Nothing
            Return True
        Else
            Return True
        End If
    End Function

    Private Sub cmdBrowseForFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseForFolder.Click
        If fbdBrowse.ShowDialog() <> DialogResult.Cancel Then
            ' The folder is set only when the dialog is not cancelled.
            txtFolder.Text = fbdBrowse.SelectedPath
        End If
    End Sub
End Class
