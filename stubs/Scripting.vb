' A small working replacement for the Microsoft Scripting Runtime's FileSystemObject, over System.IO:
' only the members that frmProcessor calls.
Imports System.IO

Namespace Scripting

    Public Class FileSystemObject
        Public Function FolderExists(ByVal sPath As String) As Boolean
            Return Directory.Exists(sPath)
        End Function

        Public Function FileExists(ByVal sPath As String) As Boolean
            Return IO.File.Exists(sPath)
        End Function

        Public Function GetFolder(ByVal sPath As String) As Folder
            Return New Folder(sPath)
        End Function

        Public Function GetFile(ByVal sPath As String) As File
            Return New File(sPath)
        End Function
    End Class

    Public Class Folder
        Public ReadOnly Property Files As New Files

        Friend Sub New(ByVal sPath As String)
            For Each sFile As String In Directory.GetFiles(sPath)
                Files.Add(New File(sFile))
            Next
        End Sub
    End Class

    Public Class Files
        Inherits System.Collections.ObjectModel.Collection(Of File)
    End Class

    Public Class File
        Private ReadOnly sPath As String

        Friend Sub New(ByVal sPath As String)
            Me.sPath = sPath
        End Sub

        ''' <summary>
        ''' Without force a read-only file is refused, as the Scripting runtime refuses it.
        ''' </summary>
        Public Sub Delete(ByVal force As Boolean)
            If (IO.File.GetAttributes(sPath) And FileAttributes.ReadOnly) <> 0 Then
                If Not force Then Throw New UnauthorizedAccessException(sPath)
                IO.File.SetAttributes(sPath, FileAttributes.Normal)
            End If
            IO.File.Delete(sPath)
        End Sub
    End Class

End Namespace
