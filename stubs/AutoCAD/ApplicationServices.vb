' Stand-in for AutoCAD's Autodesk.AutoCAD.ApplicationServices: AutoCAD cannot be had here.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices.Core

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                Return Core.Application.DocumentManager
            End Get
        End Property

        Public Shared Sub ShowModelessDialog(formToShow As Form)
            formToShow.Show()
        End Sub
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document

        ''' <summary>Opens a new, empty drawing and makes it the active one.</summary>
        Public Function Add(templateFileName As String) As Document
            ' The template name is ignored here, unlike AutoCAD, which builds the new drawing from
            ' it.
            MdiActiveDocument = New Document()
            Return MdiActiveDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property Editor As Editor

        Friend Sub New()
            Editor = New Editor(Database)
        End Sub

        Public Function LockDocument() As DocumentLock
            ' No lock is taken in this stub.
            Return New DocumentLock()
        End Function
    End Class

    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
