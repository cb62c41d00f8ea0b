Imports SelnoDor.Classes
Imports SelnoDor.Dataclasses
Imports SelnoDor.CustomControls
Imports System.Drawing.Drawing2D
Imports C1.C1Report

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

End Class
