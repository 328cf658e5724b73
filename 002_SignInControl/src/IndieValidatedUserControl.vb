Option Strict On
Option Explicit On 

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Base user control whose IsValid counts only validators aimed at controls inside this control, so
''' validators elsewhere on the page don't affect the result.
''' </summary>
Public Class IndieValidatedUserControl
  Inherits System.Web.UI.UserControl

  Public ReadOnly Property IsValid() As Boolean
    Get
      Dim validator As System.Web.UI.WebControls.BaseValidator
      Dim ctrl As Control
      Dim returnBoolean As Boolean = True

      For Each validator In Me.Page.Validators
        ' Firstly check that the validator really belongs to
        ' the control (by checking the controlToValidate
        ' property of the validator against the names of the
        ' controls on the page)

        ctrl = FindControl(validator.ControlToValidate)

        ' FindControl looks only inside this control, so validators aimed at outside controls are
        ' skipped.
        If Not ctrl Is Nothing Then
          validator.Validate()

          If Not validator.IsValid Then
            returnBoolean = False
          End If
        End If
      Next

      ' True when no validator here applies.
      Return returnBoolean
    End Get

  End Property
End Class
