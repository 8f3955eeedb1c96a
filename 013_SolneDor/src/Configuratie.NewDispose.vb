Imports System.Security.Cryptography
Imports RALVORIA.AsbestProjectenDB

Partial Public Class Configuratie
    Inherits System.Windows.Forms.Form

    Private fileOpened As Boolean = False

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so nothing may use them
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The base Form releases its child controls, and this form its timer and tooltip, only when
    ''' disposing is True; from a finalizer it is False.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
