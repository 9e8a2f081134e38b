Namespace FreePhotomasterPro.NET
Public Class ReadOnlyComboBox
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer = New System.ComponentModel.Container()

    ''' <summary>
    ''' Stores the color of this control when ReadOnly mode is set to false.
    ''' Used to reset the Background color when ReadOnly mode is set to false.
    ''' </summary>
    Private oldBackColor As Color = BackColor

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This method processes keyboard input and specifically disables
    ''' the DELETE key when ReadOnly is enabled.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' MyBase.OnKeyDown is called first, so KeyDown handlers on this control receive every key.
        ' When not ReadOnly, keyPressHandled is left as is and OnKeyPress clears it.
        MyBase.OnKeyDown(e)
        If Not [ReadOnly] Then Return

        ' Delete has no KeyPress character, so it is stopped here. Backspace, Ctrl+V and Ctrl+X
        ' reach OnKeyPress as control characters, which it would let through, so they are flagged
        ' for it instead. Ctrl+C falls to Case Else and stays allowed.
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        ElseIf e.KeyCode = Keys.Back Then
            keyPressHandled = True
        ElseIf e.Control Then
            Select Case e.KeyCode
                Case Keys.V, Keys.X : keyPressHandled = True
                Case Else : keyPressHandled = False
            End Select
        Else
            keyPressHandled = False
        End If
    End Sub

    ''' <summary>
    ''' Stores whether a KeyPress event has already been handled and need not be
    ''' processed again.
    ''' </summary>
    Private keyPressHandled As Boolean

    ''' <summary>
    ''' This method processes ASCII characters.  When ReadOnly is true,
    ''' no character except Control characters are accepted.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' MyBase.OnKeyPress is called first, so KeyPress handlers on this control receive every character.
        MyBase.OnKeyPress(e)
        If Not [ReadOnly] Then
            keyPressHandled = False
            Return
        End If

        ' The flag lasts for one KeyPress; every read-only path clears it.
        If keyPressHandled Then
            keyPressHandled = False
            e.Handled = True
        ElseIf Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
        keyPressHandled = False
    End Sub

    ''' <summary>
    ''' Once this property is set to true, it's value on the combo box can no longer
    ''' be modified.
    ''' </summary>
    ''' <remarks>
    ''' The drop down list is still permitted to be displayed and choosable, however all
    ''' other forms of user input is disabled.  This property is useful in conditions
    ''' when you want to disable editing on a portion of your application assuming it's
    ''' controls are bound to data.  In such a scenario, you would want to be able to set
    ''' the value on the combo box without permitting the user to actually change it.
    ''' </remarks>
    Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' If the value of the property is changed, we will modify the BackColor and
            ' ContextMenu properties.
            If value Then
                ' The back colour is saved only when ReadOnly goes from False to True, so setting
                ' True twice keeps the original colour.
                If Not _ReadOnly Then
                    oldBackColor = BackColor
                    BackColor = SystemColors.Control
                    Me.ContextMenu = Nothing
                    Me.Refresh()
                End If
            Else
                If _ReadOnly Then
                    BackColor = oldBackColor
                    ' A new, empty ContextMenu is assigned; the menu held before ReadOnly was set
                    ' is not kept.
                    Me.ContextMenu = New ContextMenu()
                    Me.Refresh()
                End If
            End If
            _ReadOnly = value
        End Set
    End Property

    Private _ReadOnly As Boolean
End Class
End Namespace
