' Shows a message box whenever a save fails, naming whether the form's or the business object's
' ErrorSaving event fired.
Option Strict On
Option Explicit On
Imports System.Windows.Forms

Public Class frmBusinessMaintForm

    Private Sub frmBusinessMaintForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Neither handler reads its event arguments, so only the fact of a failure is shown.
    ''' </summary>
    Private Sub frmBusinessMaintForm_ErrorSaving(ByVal e As MicroFour.StrataFrame.Business.ErrorSavingByFormEventArgs) Handles MyBase.ErrorSaving

        MicroFour.StrataFrame.Messaging.MessageForm.ShowMessage("Form ErrorSaving event triggered.")

    End Sub

    ''' <summary>
    ''' The text differs from the form handler's so the two events can be told apart.
    ''' </summary>
    Private Sub BusinessBO_ErrorSaving(ByVal e As MicroFour.StrataFrame.Business.ErrorSavingEventArgs) Handles BusinessBO.ErrorSaving

        MicroFour.StrataFrame.Messaging.MessageForm.ShowMessage("Business object ErrorSaving event triggered.")

    End Sub

End Class
