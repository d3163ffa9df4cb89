Option Strict On
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
