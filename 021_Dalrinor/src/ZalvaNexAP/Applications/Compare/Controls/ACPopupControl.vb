Imports System.ComponentModel

Namespace ZalvaNexAP.Applications.Compare.Controls
    ''' <summary>
    ''' Popup Control is like a tool tip but can be a FULL control
    ''' </summary>
    Public Class ACPopupControl
        Inherits Component

#Region "Declarations"
        Private MyPopupControl As Control
        Private MyParentControl As Control
        Private MyBorderColor As Color = Color.DarkGray

        Private MyForm As ACPopupForm
#End Region

#Region "Construction"
        Public Sub New(ByVal thePopupControl As Control, ByVal theParent As Control)
            Me.MyParentControl = theParent
            Me.MyPopupControl = thePopupControl

        End Sub
#End Region

#Region "Visibility"
        Public ReadOnly Property Showing() As Boolean
            Get
                Return Not IsNothing(Me.MyForm)
            End Get
        End Property

        Public Sub Show()
            ' make sure our form isn't showing
            If Not IsNothing(MyForm) Then Exit Sub

            ' make new form and show it
            Me.MyForm = New ACPopupForm(Me)

        End Sub

        Public Sub Hide()
            ' close form if it is created
            If Not IsNothing(MyForm) Then
                MyForm.DoClose()
            End If

        End Sub
#End Region

#Region "Custom Property Accessors"
        Public Property PopupControl() As Control
            Get
                Return Me.MyPopupControl
            End Get
            Set(ByVal Value As Control)
                Me.MyPopupControl = Value
            End Set
        End Property

        ''' <summary>
        ''' This should only change while hidden, because DoClose looks up the owner form through
        ''' the current parent.
        ''' </summary>
        Public Property Parent() As Control
            Get
                Return Me.MyParentControl
            End Get
            Set(ByVal Value As Control)
                Me.MyParentControl = Value
            End Set
        End Property
#End Region

#Region "Private Form"
        ' Private Class for popup GUI
        Private Class ACPopupForm
            Inherits Form

            Private MyWindowSize As Size
            Private MyLocation As Point
            Private MyPopup As ACPopupControl

            Public Sub New(ByVal thePopup As ACPopupControl)
                ' set popup
                Me.MyPopup = thePopup

                ' set style properties for form
                Me.FormBorderStyle = FormBorderStyle.None
                ' Manual is needed so that the Location set in SetLocation is used.
                Me.StartPosition = FormStartPosition.Manual
                Me.ShowInTaskbar = False
                Me.DockPadding.All = 1

                ' get size of window
                Me.MyWindowSize.Width = Me.MyPopup.MyPopupControl.Width + 2
                ' The extra 2 pixels leave room for the 1-pixel DockPadding on each side, where
                ' the border is drawn. For example, a 200x100 control gives a 202x102 window. Both
                ' sizes must be read before the control is docked below, because Dock Fill then
                ' resizes it to the form.
                Me.MyWindowSize.Height = Me.MyPopup.MyPopupControl.Height + 2

                ' put actual editor in this window
                Me.MyPopup.MyPopupControl.Dock = DockStyle.Fill
                Me.Controls.Add(Me.MyPopup.MyPopupControl)

                ' set parents form to ours for positioning
                Dim f As Form = Me.MyPopup.MyParentControl.FindForm
                If Not IsNothing(f) Then
                    ' An owned form stays above its owner and minimizes with it.
                    f.AddOwnedForm(Me)
                End If

                ' set our location
                SetLocation()

                ' finally show it
                Me.Show()
            End Sub

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                MyBase.Dispose(disposing)
            End Sub

            ' sets location
            Private Sub SetLocation()
                Me.MyLocation = Me.MyPopup.MyParentControl.PointToScreen(New Point)
                ' The popup sits just below the parent. For example, a parent at screen (300,200)
                ' that is 24 high puts the popup at (300,224).
                Me.MyLocation.Y += Me.MyPopup.MyParentControl.Height
                Me.Location = Me.MyLocation
                Me.Invalidate()
            End Sub

            ' paint border
            Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
                ' The width and height are reduced by 1 because DrawRectangle covers one pixel
                ' more than the size given.
                Using borderPen As New Pen(Me.MyPopup.MyBorderColor)
                    e.Graphics.DrawRectangle(borderPen,
                        0, _
                        0, _
                        Me.Width - 1, _
                        Me.Height - 1)
                End Using

            End Sub

            ' closes form and removes parent/child form relationship
            Friend Sub DoClose()
                With Me.MyPopup
                    ' unparent our control
                    .MyPopupControl.Parent = Nothing
                    ' Clearing this makes Showing false and lets Show build a new form.
                    .MyForm = Nothing

                    ' remove us from parent's form owned forms
                    Dim f As Form = .MyParentControl.FindForm
                    If f IsNot Nothing Then
                        f.RemoveOwnedForm(Me)
                    End If

                    ' allow close
                    Me.Close()
                End With
            End Sub

            ' overridden to handle proper sizing
            Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
                MyBase.OnLoad(e)
                With Me
                    ' The size captured in the constructor is applied here, once the form loads.
                    .Size = Me.MyWindowSize
                End With
            End Sub
        End Class
#End Region


    End Class
End Namespace
