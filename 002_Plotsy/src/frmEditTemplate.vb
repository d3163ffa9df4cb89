' Designer half of a template-editing form that builds its controls in InitializeComponent,
' disposes the component container, and holds the edited graph, its ID, combo box arrays and an
' update flag.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditTemplate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblFilter As System.Windows.Forms.Label

    ''' <summary>
    ''' These arrays start empty rather than Nothing, so their Length can be read before any boxes
    ''' are added.
    ''' </summary>
    Dim cmbLineStyles() As ComboBox = {}
    Dim cmbFont() As ComboBox = {}
    Dim cmbColor() As ComboBox = {}
    Friend edtGraph As clsGraph
    Friend edtGraphID As Integer
    Dim Updating As Boolean = False
    Dim curAxisID As Integer = 0
End Class
