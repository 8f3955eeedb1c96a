' Adds to the Rapportage form a single handler for the Paint event of SplitContainer1, which does
' no work.
Imports System.Data.OleDb
Imports RALVORIA
Imports RALVORIA.Graphics
Imports RALVORIA.Asbest
Imports System.Printing
Imports System.Drawing.Printing
Imports RALVORIA.Camera
Imports SolneDor.My.Resources
Imports RALVORIA.Applications
Imports RALVORIA.Reporting
Imports System.ComponentModel.Design
Imports RALVORIA.Asbest.Reporting
Imports System.CodeDom
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports RALVORIA.Graphics.Marker
Imports RALVORIA.Common



Partial Public Class Rapportage
    Inherits Form

    ''' <summary>
    ''' Bound to the Paint event of SplitContainer1 itself rather than to one of its panels; with an
    ''' empty body it adds no drawing of its own.
    ''' </summary>
    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint

    End Sub
End Class
