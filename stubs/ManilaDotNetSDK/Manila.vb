' Stand-in for MichyPrima's ManilaDotNetSDK, the Manila-style controls of the phone, on plain
' Windows Forms: only the members that Frontlator calls.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms

Namespace MichyPrima.ManilaDotNetSDK

  ''' <summary>A title bar that draws its Text.</summary>
  Public Class ManilaHeader
    Inherits Control

    Public Property TextSize As Single = 13

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      Using textFont As New Font(Font.FontFamily, TextSize, FontStyle.Bold, GraphicsUnit.Pixel), brush As New SolidBrush(ForeColor)
        e.Graphics.DrawString(Text, textFont, brush, 4, 4)
      End Using
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      Invalidate()
    End Sub
  End Class

  Public Class ManilaButton
    Inherits Button
  End Class

  Public Class ManilaNewTextBox
    Inherits TextBox
  End Class

  ''' <summary>
  ''' One row of a KListControl. The list draws it through Render and hands it the taps on it
  ''' through OnMouseDown and OnMouseUp, in list coordinates.
  ''' </summary>
  Public Class ManilaPanelItem
    Public Property MainText As String
    Public Property SecondaryText As String
    Public Property YIndex As Integer
    ''' <summary>Tall enough for a second line drawn 30 px below the item's top.</summary>
    Public Property Height As Integer = 46
    Public Property ShowSeparator As Boolean
    Public Property SeparatorColor As Color = Color.Silver
    Public Property Parent As KListControl

    Public Overridable Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean)
      g.DrawString(MainText, Parent.Font, Brushes.Black, 10, bounds.Y)
      g.DrawString(SecondaryText, Parent.Font, Brushes.Black, 12, bounds.Y + 30)
    End Sub

    Public Overridable Sub OnMouseDown(ByVal X As Integer, ByVal Y As Integer, ByRef DoScroll As Boolean)
    End Sub

    Public Overridable Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean)
    End Sub
  End Class

  ''' <summary>A heading row, one heading height tall.</summary>
  Public Class ManilaPanelSeparatorItem
    Inherits ManilaPanelItem

    Public Property Text As String

    Public Sub New()
      Height = KListControl.HeadingHeight
    End Sub

    Public Overrides Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean)
      g.FillRectangle(Brushes.DimGray, bounds)
      Using textFont As New Font(Parent.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
        g.DrawString(Text, textFont, Brushes.White, 6, bounds.Y + 2)
      End Using
    End Sub
  End Class

  ''' <summary>
  ''' Draws its items top to bottom in YIndex order and scrolls by dragging when they don't fit.
  ''' </summary>
  Public Class KListControl
    Inherits Control

    Public Const HeadingHeight As Integer = 18

    Private ReadOnly items As New List(Of ManilaPanelItem)
    Private scrollOffset, pressOffset As Integer
    Private pressPoint As Point
    Private pressed As ManilaPanelItem
    Private scrolling As Boolean

    Public Sub New()
      DoubleBuffered = True
    End Sub

    Public Sub Clear()
      items.Clear()
      scrollOffset = 0
      Invalidate()
    End Sub

    Public Sub AddItem(ByVal item As ManilaPanelItem)
      item.Parent = Me
      items.Add(item)
      Invalidate()
    End Sub

    Public Overloads Sub Invalidate(ByVal item As ManilaPanelItem)
      Dim placed = Arrange().FirstOrDefault(Function(p) p.Key Is item)
      If placed.Key IsNot Nothing Then Invalidate(placed.Value)
    End Sub

    ''' <summary>
    ''' An item's top is its YIndex times one heading height, or the bottom of the item before it
    ''' where that is lower.
    ''' </summary>
    Private Function Arrange() As List(Of KeyValuePair(Of ManilaPanelItem, Rectangle))
      Dim placed As New List(Of KeyValuePair(Of ManilaPanelItem, Rectangle))
      Dim bottom As Integer = 0
      For Each item In items.OrderBy(Function(i) i.YIndex)
        Dim top As Integer = Math.Max(item.YIndex * HeadingHeight, bottom)
        placed.Add(New KeyValuePair(Of ManilaPanelItem, Rectangle)(item, New Rectangle(0, top - scrollOffset, Width, item.Height)))
        bottom = top + item.Height
      Next
      Return placed
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      For Each placed In Arrange()
        placed.Key.Render(e.Graphics, placed.Value, False)
        If placed.Key.ShowSeparator Then
          Using separator As New Pen(placed.Key.SeparatorColor)
            e.Graphics.DrawLine(separator, 0, placed.Value.Bottom - 1, Width, placed.Value.Bottom - 1)
          End Using
        End If
      Next
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Dim hit = Arrange().FirstOrDefault(Function(p) p.Value.Contains(e.Location))
      pressed = hit.Key
      pressPoint = e.Location
      pressOffset = scrollOffset
      scrolling = False
      If pressed Is Nothing Then Exit Sub
      pressed.OnMouseDown(e.X, e.Y, scrolling)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      If Not scrolling Then Exit Sub
      Dim placed = Arrange()
      Dim contentHeight As Integer = If(placed.Count = 0, 0, placed.Last().Value.Bottom + scrollOffset)
      scrollOffset = Math.Max(0, Math.Min(pressOffset + pressPoint.Y - e.Y, contentHeight - Height))
      Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      Dim item As ManilaPanelItem = pressed
      pressed = Nothing
      scrolling = False
      If item IsNot Nothing Then item.OnMouseUp(e.X, e.Y, e.Location = pressPoint)
    End Sub
  End Class

  Public Class ManilaMessageBoxHelper
    Public Enum Result
      Yes
      No
    End Enum

    ''' <summary>
    ''' A modal dialog with the given title, text and buttons: the first button answers Yes, the
    ''' second, or closing the dialog, No.
    ''' </summary>
    Public Shared Function MessageBoxShow(ByVal title As String, ByVal text As String, ByVal yesButton As String, Optional ByVal noButton As String = Nothing) As Result
      Using dialog As New Form With {.Text = title, .ClientSize = New Size(300, 150), .FormBorderStyle = FormBorderStyle.FixedDialog,
                                     .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False}
        dialog.Controls.Add(New Label With {.Text = text, .Bounds = New Rectangle(10, 10, 280, 95)})
        dialog.Controls.Add(New Button With {.Text = yesButton, .DialogResult = DialogResult.Yes, .Bounds = New Rectangle(10, 112, 135, 28)})
        If noButton IsNot Nothing Then
          dialog.Controls.Add(New Button With {.Text = noButton, .DialogResult = DialogResult.No, .Bounds = New Rectangle(155, 112, 135, 28)})
        End If
        Return If(dialog.ShowDialog() = DialogResult.Yes, Result.Yes, Result.No)
      End Using
    End Function
  End Class

End Namespace
