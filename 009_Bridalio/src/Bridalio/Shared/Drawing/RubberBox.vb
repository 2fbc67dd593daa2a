Imports System.Drawing
Imports System.Windows.Forms
Namespace Bridalio.[Shared].Drawing
    ''' <summary>
    ''' Dashed selection frame drawn with a reversible frame in screen coordinates. Drawing over the
    ''' same rectangle a second time restores the screen.
    ''' </summary>
    Public Class RubberBox
#Region "Members"
        Private mVisible As Boolean = False
        Private mCancel As Boolean = False
        Private mBounds As Rectangle
#End Region

#Region "Properties"
        Public Property Bounds() As Rectangle
            Get
                Return Me.mBounds
            End Get
            Set(ByVal Value As Rectangle)
                ' Remove the frame at the old rectangle before assigning the new one, then redraw
                ' it there.
                If Value <> Me.mBounds Then
                    Dim wasVisible As Boolean = mVisible
                    If mVisible Then
                        RemoveRubberBox()
                    End If
                    mBounds = Value
                    If wasVisible Then
                        DrawRubberbox()
                    End If
                End If
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal Value As Boolean)
                If mVisible <> Value Then
                    If mVisible Then
                        RemoveRubberBox()
                    Else
                        DrawRubberbox()
                    End If
                End If
            End Set
        End Property
#End Region

#Region "Methods"
        Private Sub DrawRubberbox()
            mVisible = True
            ControlPaint.DrawReversibleFrame(mBounds, Color.White, FrameStyle.Dashed)
        End Sub
        ''' <summary>
        ''' Draws only while shown, so calling this twice does not bring the frame back.
        ''' </summary>
        Private Sub RemoveRubberBox()
            If mVisible Then
                ControlPaint.DrawReversibleFrame(mBounds, Color.White, FrameStyle.Dashed)
            End If
            mVisible = False
        End Sub

#End Region
    End Class
End Namespace
