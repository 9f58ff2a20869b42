Imports Infragistics.Win.UltraWinEditors.UltraWinCalc

''' <summary>
''' Closes with OK and the value in BRIVOBEXResult, or with Cancel; callers should read the result
''' only on OK.
''' </summary>
Public Class BRIVOBEXCalculator

    '***********************************************************
    '* PUBLIC Variables
    '***********************************************************

    Public BRIVOBEXResult As Decimal = 0
    ''' <summary>
    ''' Set by any button except "=", cleared when a calculation completes; Ctrl+Enter pushes "="
    ''' first while it is set.
    ''' </summary>
    Private PendingCalculation As Boolean = False


    '***********************************************************
    '* New
    '***********************************************************

    Public Sub New(Optional ByVal inDefaultValue As Decimal = 0)

        MyBase.New()
        Call Me.InitializeComponent()

        'Set initial value, if any.
        If (inDefaultValue > 0) Then
            ' Only positive defaults are preloaded; zero or negative ones leave the display at
            ' "0." and the result at 0.
            UltraCalculator1.ParseString(inDefaultValue.ToString())
            BRIVOBEXResult = inDefaultValue
        End If


    End Sub


    '***********************************************************
    '* PRIVATE Subs and Functions
    '***********************************************************


    Private Sub UltraCalculator1_AfterButtonClicked(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorButtonEventArgs) Handles UltraCalculator1.AfterButtonClicked

        'Track whether there is a calculation pending and needs to be resolved by pushing the = button
        If e.Button.Text <> "=" Then PendingCalculation = True

    End Sub


    Private Sub UltraCalculator1_AfterCalculationComplete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraCalculator1.AfterCalculationComplete

        ' An empty display counts as zero so Parse never sees an empty string.
        BRIVOBEXResult = Decimal.Parse(IIf(UltraCalculator1.DisplayString = "", 0, UltraCalculator1.DisplayString))

        'Display current value on status bar
        lblStatusInfo.Text = "Current Result = " & UltraCalculator1.DisplayString

        'Reset pending calculation status.
        PendingCalculation = False

    End Sub


    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        SubmitAndClose() 'Submit and close form.

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Escape also ends up here, since this button is the form's CancelButton.
        DialogResult = System.Windows.Forms.DialogResult.Cancel  'Return Cancel to the calling form.
        Close() 'Close this form.

    End Sub


    Private Sub BRIVOBEXCalculator_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        UltraCalculator1.Focus()

    End Sub


    Private Sub BRIVOBEXCalculator_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        UltraCalculator1.Focus()

        'Submit & close when ctrl+enter is pressed.
        If e.KeyCode = Keys.Enter And My.Computer.Keyboard.CtrlKeyDown Then

            'If there is a pending calculation, push the = button to resolve it.
            If PendingCalculation Then UltraCalculator1.PushButton("=")

            'Update result (just to make sure)
            BRIVOBEXResult = UltraCalculator1.DisplayValue
            ' Read after any pending "=" was pushed above, so the submitted value is the resolved
            ' total, not the last operand typed.
            BRIVOBEXResult = Decimal.Parse(IIf(UltraCalculator1.DisplayString = "", 0, UltraCalculator1.DisplayString))

            SubmitAndClose() 'Submit and close.

        End If

    End Sub


    Private Sub BRIVOBEXCalculator_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        UltraCalculator1.Focus()

    End Sub


    Private Sub BRIVOBEXCalculator_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'Whenever window is re-opened, make sure focus stays on the calculator.
        UltraCalculator1.Focus()

    End Sub


    Private Sub SubmitAndClose()

        DialogResult = System.Windows.Forms.DialogResult.OK  'Return OK result to the calling form.
        Close() 'Close this form.

    End Sub


End Class
