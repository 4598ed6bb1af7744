' Asks the user for one text value under a caption, optionally prefilled. Callers choose a
' constructor to set the caption, the starting value and whether the value is required or must be
' numeric, then read InputValue once the dialog closes. On load, the caption and any starting text
' are copied into the controls. OK checks the trimmed text and returns an OK result only if it
' passes, and the on-screen input panel is on while typing and off at close.
Imports Microsoft.WindowsCE.Forms

Namespace Valtatia.NexusMobilityAddon
Public Class frmInputValueMulLines

#Region "Declaration"

    Private m_strTitle As String = ""
    Private m_strInputValue As String = ""
    ''' <summary>
    ''' The required and numeric checks are both off by default, so the shorter constructors accept
    ''' any text, including empty text.
    ''' </summary>
    Private m_blnRequired As Boolean = False
    Private m_blnIsNumeric As Boolean = False

#End Region

#Region "Forms Method"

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
                   ByVal blnIsNumeric As Boolean)
        InitializeComponent()
        m_strTitle = strTitle
        m_strInputValue = strInputValue
        m_blnRequired = blnRequired
        m_blnIsNumeric = blnIsNumeric
    End Sub

#End Region

#Region "Form Control Properties"

    Public Property TitleMsg()
        Get
            Return m_strTitle
        End Get
        Set(ByVal Value)
            m_strTitle = Value
        End Set
    End Property

    Public Property InputValue()
        Get
            Return m_strInputValue
        End Get
        Set(ByVal Value)
            m_strInputValue = Value
        End Set
    End Property

#End Region

#Region "Forms Events"

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        lblMessage.Text = ""
        ' InputValue is stored before it is checked, so a rejected entry still stays in
        ' InputValue, and a caller that gets Cancel sees the last attempted text or the starting
        ' value.
        InputValue = Me.txtInputValue.Text.Trim
        ' The required check runs first, so a required field holding "   " trims to length 0 and
        ' shows only the empty-value message, never the numeric one.
        If m_blnRequired And InputValue.ToString.Trim.Length = 0 Then
            lblMessage.Text = "Please enter a value. It cannot be empty!"
        Else
            If m_blnIsNumeric And (Not IsNumeric(InputValue)) Then
                lblMessage.Text = "Please enter a numeric."
            Else
                ' Only this branch sets a result that closes the dialog; a failed check leaves it
                ' open with the message shown.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtInputValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputValue.GotFocus
        Me.InputPanel3.Enabled = True
    End Sub

    Private Sub frmInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblTitle.Text = m_strTitle

        ' A starting value that is blank or only spaces leaves the text box empty.
        If m_strInputValue.Trim.Length > 0 Then
            Me.txtInputValue.Text = m_strInputValue
            Me.txtInputValue.SelectAll()
            Me.txtInputValue.Focus()
        End If
    End Sub

    Private Sub frmInputValue_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Turning the panel off here keeps it from staying on screen after the form closes.
        Me.InputPanel3.Enabled = False
    End Sub

    Private Sub frmInputValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Up Then
            ' do nothing
        End If

        If e.KeyCode = Keys.Down Then
            ' do nothing
        End If

        If e.KeyCode = Keys.Left Then
            ' do nothing
        End If

        If e.KeyCode = Keys.Right Then
            ' do nothing
        End If

        ' Enter runs the same checks as the OK button; the handler never reads its arguments, so
        ' passing Nothing is enough.
        If e.KeyCode = Keys.Enter Then btnOk_Click(Nothing, Nothing)
    End Sub

#End Region

End Class
End Namespace
