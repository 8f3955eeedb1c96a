' Brings Windows Forms and RALVORIA_MainForm's shared members into scope for an empty class.
Imports System.Windows.Forms


Imports RALVORIA.Applications.RALVORIA_MainForm


Public Class PicturesOnFlowPanel



End Class
