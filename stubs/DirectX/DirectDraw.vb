' Stand-in for Managed DirectX's DirectDraw (the renderer), which no registry serves. Only the
' members that DirectXHost.vb and Graphics.vb call. A surface keeps its picture in a bitmap; the
' primary surface paints a picture, scaled, on the control given to SetCooperativeLevel.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Microsoft.DirectX.DirectDraw

    Public Enum CooperativeLevelFlags
        Normal = 8
        FullscreenExclusive = 17
    End Enum

    <Flags()> Public Enum DrawFlags
        Async = &H200
        DoNotWait = &H8000000
    End Enum

    Public Class SurfaceCaps
        Public PrimarySurface As Boolean
        Public OwnGraphics As Boolean
    End Class

    Public Class SurfaceDescription
        Public SurfaceCaps As New SurfaceCaps
        Public Width As Integer
        Public Height As Integer
    End Class

    Public Class Device
        Friend Owner As Control

        Public Sub SetCooperativeLevel(ByVal Owner As Control, ByVal Flags As CooperativeLevelFlags)
            Me.Owner = Owner
        End Sub
    End Class

    Public Class Surface
        ' GetDc hands out a surface's place in this list, plus one, as a small handle.
        Private Shared ReadOnly WithDc As New List(Of Surface)
        Private ReadOnly Device As Device

        ''' <summary>
        ''' The surface's pixels; Nothing for the primary surface, which is the window itself.
        ''' </summary>
        Public ReadOnly Picture As Bitmap

        Public Sub New(ByVal Description As SurfaceDescription, ByVal Device As Device)
            Me.Device = Device
            If Not Description.SurfaceCaps.PrimarySurface Then Picture = New Bitmap(Description.Width, Description.Height)
        End Sub

        ''' <summary>
        ''' Fills the surface with a 16-bit colour, five bits each of red, green and blue, red
        ''' highest.
        ''' </summary>
        Public Sub ColorFill(ByVal Color As Integer)
            Using g As Graphics = Graphics.FromImage(Picture)
                g.Clear(FromRgb555(Color))
            End Using
        End Sub

        Private Shared Function FromRgb555(ByVal Color As Integer) As Color
            Return Drawing.Color.FromArgb(((Color >> 10) And 31) * 255 \ 31, ((Color >> 5) And 31) * 255 \ 31, (Color And 31) * 255 \ 31)
        End Function

        Public Function GetDc() As IntPtr
            If Not WithDc.Contains(Me) Then WithDc.Add(Me)
            Return New IntPtr(WithDc.IndexOf(Me) + 1)
        End Function

        Public Sub ReleaseDc(ByVal Dc As IntPtr)
        End Sub

        ''' <summary>
        ''' The surface whose GetDc gave this handle, or Nothing.
        ''' </summary>
        Public Shared Function FromDc(ByVal Dc As Integer) As Surface
            If Dc < 1 OrElse Dc > WithDc.Count Then Return Nothing
            Return WithDc(Dc - 1)
        End Function

        ''' <summary>
        ''' Paints the source surface, scaled, over Target (in screen coordinates) of the control
        ''' that owns this primary surface.
        ''' </summary>
        Public Sub Draw(ByVal Target As Rectangle, ByVal Source As Surface, ByVal Flags As DrawFlags)
            Dim Owner As Control = Device.Owner
            If Owner Is Nothing OrElse Owner.IsDisposed OrElse Not Owner.IsHandleCreated Then Return
            Using g As Graphics = Owner.CreateGraphics()
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(Source.Picture, Owner.RectangleToClient(Target))
            End Using
        End Sub
    End Class
End Namespace
