' Displays the shared cMessages array in an owner-drawn list, painting each entry with an icon
' picked by its typ followed by its text. Clearing empties the array and the list together.
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmMsg

  Private Sub frmMsg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    ' Resets the shared fMsg reference so it no longer points at this disposed form.
    fMsg = Nothing
  End Sub

  Private Sub frmMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    lstMsg.Items.AddRange(cMessages)
  End Sub

  Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdClear.Click
    AddMsg("", eMsgTyp.info)
    ' ReDim with upper bound -1 leaves an empty array. The array and the list are emptied together
    ' because DrawItem indexes cMessages by list position.
    ReDim cMessages(-1)
    lstMsg.Items.Clear()
  End Sub

  Private Sub lstMsg_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstMsg.DrawItem
    Dim Msg As clsMsg
    Dim Br As Brush
    If e.Index < 0 Then Exit Sub
    Msg = cMessages(e.Index)
    If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
      Br = Brushes.White
    Else
      Br = Brushes.Black
    End If
    e.DrawBackground()
    ' The icon is drawn one pixel below the item's top. The text starts 18 pixels right of the
    ' left edge, so it sits beside the icon.
    e.Graphics.DrawImageUnscaled(frmDravolor.imgMsg.Images(Msg.typ), e.Bounds.X, e.Bounds.Y + 1)
    e.Graphics.DrawString(Msg.msg, e.Font, Br, e.Bounds.X + 18, e.Bounds.Y + 3)
    e.DrawFocusRectangle()
    Msg = Nothing
  End Sub

End Class
