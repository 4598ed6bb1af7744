' A modal dialog that asks for one text value, with optional checks that the value is present and
' numeric. A constructor stores the title, starting value, required flag and numeric type. Load
' copies the title and starting value onto the controls. Pressing OK, or Enter on the form,
' validates the trimmed text and sets DialogResult to OK only when every check passes; otherwise
' it shows the reason in lblMessage. KeyPress filters keystrokes by numeric type. The input panel
' is enabled when the textbox gets focus and disabled when the form closes.
Namespace Valtatia.NexusMobilityAddon
Public Class frmInputValue

    Private m_strTitle As String = ""
    Private m_strInputValue As String = ""
    Private m_blnRequired As Boolean = False
    Private m_blnIsNumeric As Boolean = False
    ''' <summary>
    ''' None turns off numeric checks. Any other value also sets m_blnIsNumeric, but only in the
    ''' four-argument constructor.
    ''' </summary>
    Private m_numType As NumericType = NumericType.None

    Public Enum NumericType
        None = 0
        [Integer] = 1
        [Decimal] = 2
        All = 3
    End Enum

    Public Property TitleMsg()
        Get
            Return m_strTitle
        End Get
        Set(ByVal value)
            m_strTitle = value
        End Set
    End Property

    Public Property InputValue()
        Get
            Return m_strInputValue
        End Get
        Set(ByVal value)
            m_strInputValue = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal strTitle As String)
        InitializeComponent()
        m_strTitle = strTitle
    End Sub

    Public Sub New(ByVal strTitle As String, ByVal strInputValue As String)
        InitializeComponent()
        m_strTitle = strTitle
        m_strInputValue = strInputValue
    End Sub

    Public Sub New(ByVal strTitle As String, ByVal strInputValue As String, ByVal blnRequired As Boolean, _
                    ByVal numType As NumericType)
        InitializeComponent()
        m_strTitle = strTitle
        m_strInputValue = strInputValue
        m_blnRequired = blnRequired
        ' The other constructors leave both the required check and the numeric checks off.
        If numType <> NumericType.None Then
            m_blnIsNumeric = True
        End If
        m_numType = numType
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        lblMessage.Text = ""
        ' InputValue is updated before validation, so it holds the trimmed text even when a check
        ' fails and DialogResult stays unset.
        InputValue = txtInputValue.Text.Trim
        If m_blnRequired = True Then
            If InputValue.ToString.Trim.Length = 0 Then
                lblMessage.Text = "Please enter a value." & _
                                    " It cannot be empty!"
                Exit Sub
            Else
                If m_numType <> NumericType.None Then 'There is definition vbo Datatype
                    ' IsNumeric runs first so that text such as "abc" is never compared with 0. An
                    ' entry like "0.00" is rejected as zero, while "abc" falls through to the
                    ' numeric check below.
                    If IsNumeric(InputValue) AndAlso InputValue = 0 Then
                        lblMessage.Text = "Please enter a value." & _
                                        " It cannot be empty or zero!"
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' This check runs even when a value isn't required, so an empty entry with a numeric type
        ' fails here.
        If m_blnIsNumeric Then
            If IsNumeric(InputValue) = False Then
                lblMessage.Text = "Please enter a numeric."
                Exit Sub
            End If
        End If
        ' Assigning DialogResult closes the modal form.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtInputValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputValue.GotFocus
        InputPanel3.Enabled = True
    End Sub

    Private Sub frmInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblTitle.Text = m_strTitle
        ' The starting value is selected so that typing replaces it.
        If m_strInputValue.Trim.Length > 0 Then
            txtInputValue.Text = m_strInputValue
            txtInputValue.SelectAll()
            txtInputValue.Focus()
        End If
    End Sub


    Private Sub frmInputValue_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel3.Enabled = False
    End Sub


    Private Sub frmInputValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Up Then
            Exit Sub
        End If

        If e.KeyCode = Keys.Down Then
            Exit Sub

        End If
        If e.KeyCode = Keys.Left Then
            Exit Sub

        End If

        If e.KeyCode = Keys.Right Then
            Exit Sub

        End If
        If e.KeyCode = Keys.Enter Then
            ' Enter passes Nothing for both arguments, which is harmless because btnOk_Click reads
            ' neither. Arrow keys do nothing.
            btnOk_Click(Nothing, Nothing)
            Exit Sub

        End If
    End Sub

    Private Sub txtInputValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInputValue.KeyPress
        If m_numType = NumericType.Decimal Then
            ' This allows digits (ASCII 48–57), Enter (13), Backspace (8) and period (46). Setting
            ' Handled to True discards any other character.
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 13 And Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 46 Then
                e.Handled = True
            Else
                If Asc(e.KeyChar) = 46 Then
                    ' Only one period is allowed. For example, when the box holds "3.1", another
                    ' "." is dropped.
                    If txtInputValue.Text.Contains(".") Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
                e.Handled = False
            End If
        ElseIf m_numType = NumericType.Integer Then
            ' Integer uses the same rule without the period. All has no keystroke filter and
            ' relies on IsNumeric at OK.
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 13 And Asc(e.KeyChar) <> 8 Then
                e.Handled = True
            Else
                e.Handled = False
            End If
        End If
    End Sub
End Class
End Namespace
