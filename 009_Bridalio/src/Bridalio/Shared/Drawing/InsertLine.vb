Imports System.Drawing
Imports System.Windows.Forms
Namespace Bridalio.[Shared].Drawing
    ''' <summary>
    ''' Marker line drawn straight onto the screen with reversible lines, so drawing the same line a
    ''' second time erases it. mVisible must always match what is currently on screen.
    ''' </summary>
    Public Class InsertLine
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
                ' Erase at the old bounds before storing the new ones. Erasing after the change
                ' would draw at the new position and leave the old line behind.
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
                ' Only a real change toggles, because a repeated draw would erase the line instead
                ' of showing it.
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
            DrawFrame()
        End Sub
        Private Sub RemoveRubberBox()
            If mVisible Then
                DrawFrame()
            End If
            mVisible = False
        End Sub
        ''' <summary>
        ''' Draws a top line from Bounds.X to Bounds.Right, with short ticks in the two rows above
        ''' and below at each end. Bounds.Height is never used. Points are in screen coordinates.
        ''' </summary>
        Private Sub DrawFrame()
            'Left Dash
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.X, Me.Bounds.Y - 2), New Point(
           Me.Bounds.X + 1, Me.Bounds.Y - 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.X, Me.Bounds.Y - 1), New Point(
           Me.Bounds.X + 2, Me.Bounds.Y - 1), Color.White)
            'Right Dash
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.Right - 1, Me.Bounds.Y - 2), New Point(
           Me.Bounds.Right, Me.Bounds.Y - 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.Right - 2, Me.Bounds.Y - 1), New Point(
           Me.Bounds.Right, Me.Bounds.Y - 1), Color.White)

            'Top Dash
            ControlPaint.DrawReversibleLine(Me.Bounds.Location,
               New Point(Me.Bounds.Right, Me.Bounds.Y), Color.White)
            'Left Dash
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.X, Me.Bounds.Y + 2), New Point(
           Me.Bounds.X + 1, Me.Bounds.Y + 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.X, Me.Bounds.Y + 1), New Point(
           Me.Bounds.X + 2, Me.Bounds.Y + 1), Color.White)
            'Right Dash
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.Right - 1, Me.Bounds.Y + 2), New Point(
           Me.Bounds.Right, Me.Bounds.Y + 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(
            Me.Bounds.Right - 2, Me.Bounds.Y + 1), New Point(
           Me.Bounds.Right, Me.Bounds.Y + 1), Color.White)
        End Sub
#End Region
    End Class
End Namespace
