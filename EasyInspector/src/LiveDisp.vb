' Wraps an object and passes docking, client size, visibility, width, height and bring-to-front
' calls through to it, but only when its runtime type is exactly PictureBox. Each member repeats
' the same GetType() Is check, so a subclass of PictureBox is not matched. For any other type,
' setters and BringToFront2 do nothing, and getters reach End Get and return their type's default:
' DockStyle.None, an empty Size, False or 0. target must be assigned before any other member is
' used, because every check calls GetType on it.
Imports System.Windows.Forms
Public Class LiveDisp

    ''' <summary>
    ''' Holds the wrapped object. It is set only through target and is read by every other member.
    ''' </summary>
    Dim _target As Object
    Property target() As Object
        Get
            Return Me._target
        End Get
        Set(ByVal value As Object)
            Me._target = value
        End Set
    End Property

    Property Dock() As DockStyle
        Get
            ' Is compares exact types, so a class derived from PictureBox returns DockStyle.None
            ' here rather than its real Dock value.
            If Me._target.GetType() Is GetType(PictureBox) Then
                Return CType(Me._target, System.Windows.Forms.PictureBox).Dock
            End If
        End Get
        Set(ByVal value As DockStyle)
            If Me._target.GetType() Is GetType(PictureBox) Then
                CType(Me._target, PictureBox).Dock = value
            End If
        End Set
    End Property

    Property ClientSize() As System.Drawing.Size
        Get
            ' If the target is not a PictureBox, control falls past End If and the getter returns
            ' Size.Empty (0 by 0).
            If Me._target.GetType() Is GetType(System.Windows.Forms.PictureBox) Then
                Return CType(Me._target, System.Windows.Forms.PictureBox).ClientSize
            End If
        End Get
        Set(ByVal value As System.Drawing.Size)
            If Me._target.GetType() Is GetType(System.Windows.Forms.PictureBox) Then
                CType(Me._target, System.Windows.Forms.PictureBox).ClientSize = value
            End If
        End Set
    End Property

    Property Visible() As Boolean
        Get
            If Me._target.GetType() Is GetType(PictureBox) Then
                Return CType(Me._target, System.Windows.Forms.PictureBox).Visible
            End If
        End Get
        Set(ByVal value As Boolean)
            If Me._target.GetType() Is GetType(PictureBox) Then
                CType(Me._target, PictureBox).Visible = value
            End If
        End Set
    End Property

    Property Width() As Integer
        Get
            If Me._target.GetType() Is GetType(PictureBox) Then
                Return CType(Me._target, System.Windows.Forms.PictureBox).Width
            End If
        End Get
        Set(ByVal value As Integer)
            If Me._target.GetType() Is GetType(PictureBox) Then
                CType(Me._target, PictureBox).Width = value
            End If
        End Set
    End Property

    Property Height() As Integer
        Get
            If Me._target.GetType() Is GetType(PictureBox) Then
                Return CType(Me._target, System.Windows.Forms.PictureBox).Height
            End If
        End Get
        Set(ByVal value As Integer)
            If Me._target.GetType() Is GetType(PictureBox) Then
                CType(Me._target, PictureBox).Height = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Named with a suffix so it cannot be mistaken for a Control method. It raises the PictureBox
    ''' in its parent's z-order and does nothing for any other target.
    ''' </summary>
    Friend Sub BringToFront2()
        If Me._target.GetType() Is GetType(PictureBox) Then
            CType(Me._target, PictureBox).BringToFront()
        End If
    End Sub

End Class
