' Holds an image width and height and can keep them at a fixed aspect ratio while the user types.
' Entering either size box records the current ratio and attaches the TextChanged handler to that
' box alone. The handler therefore rewrites only the other box, and its own writes never
' re-trigger it.
Option Strict On
Option Explicit On
Imports System
Imports System.Drawing

Namespace UserInterface.Forms.GraphImageExport
Public Class CustomSizeControl
   Public Sub New()

      ' This call is required by the designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      AddHandler tbWidth.Enter, AddressOf HandleSizeBoxEnter
      AddHandler tbHeight.Enter, AddressOf HandleSizeBoxEnter
   End Sub

   Public Property CustomSize As System.Drawing.Size
      Get
         Return New System.Drawing.Size(tbWidth.IntValue, tbHeight.IntValue)
      End Get
      Set(value As System.Drawing.Size)
         tbWidth.Value = value.Width
         tbHeight.Value = value.Height
      End Set
   End Property
   Public Property LockAspectRatio() As Boolean
      Get
         Return cbLockAR.Checked
      End Get
      Set(value As Boolean)
         cbLockAR.Checked = value
      End Set
   End Property

   Private Sub HandleSizeBoxEnter(sender As Object, e As EventArgs)
      If (sender Is tbWidth) Then
         changeWidth = False

         ' Removing before adding keeps at most one subscription even when the same box is entered
         ' repeatedly.
         RemoveHandler tbWidth.TextChanged, AddressOf HandleValueTextChanged
         AddHandler tbWidth.TextChanged, AddressOf HandleValueTextChanged
         RemoveHandler tbHeight.TextChanged, AddressOf HandleValueTextChanged
      Else
         changeWidth = True

         RemoveHandler tbWidth.TextChanged, AddressOf HandleValueTextChanged
         RemoveHandler tbHeight.TextChanged, AddressOf HandleValueTextChanged
         AddHandler tbHeight.TextChanged, AddressOf HandleValueTextChanged
      End If
      With CustomSize
         lockedAR = CDbl(.Width) / CDbl(.Height)
      End With
   End Sub

   Private lockedAR As Double = 1
   ''' <summary>
   ''' True means the height box was entered, so width is the value being recalculated.
   ''' </summary>
   Private changeWidth As Boolean = False
   ''' <summary>
   ''' For example, entering at 800 by 600 locks a ratio of 1.333…, and typing 1200 as the width
   ''' then sets the height to CInt(1200 / 1.333…) = 900.
   ''' </summary>
   Private Sub HandleValueTextChanged(sender As Object, e As EventArgs)
      If (cbLockAR.Checked) Then
         If (changeWidth) Then
            ' changing height
            Dim h As Double = tbHeight.Value
            tbWidth.Value = CInt(h * lockedAR)
         Else
            Dim w As Double = tbWidth.Value
            tbHeight.Value = CInt(w / lockedAR)
         End If
      End If
   End Sub
End Class
End Namespace
