' Decides whether a field inside a user control should be validated now. It looks at the active
' form, the control that really has focus (found by walking into nested IUserControlLC containers)
' and tab order.
Imports VisualBasic6_Support

Public Class clsUserControlUtils
    ''' <summary>
    ''' Returns False in several cases: the field is not on the active form, no control is active,
    ''' the field itself has focus (unless it is a grid), or a button bar without CausesValidation
    ''' is clicked while a mouse button or Alt is down. It also returns False when the field is
    ''' blank and sits at or after the focused control in tab order. Otherwise the result is whether
    ''' the field is visible and enabled.
    ''' </summary>
    Public Shared Function ValidaCampoUserControl(ByVal parCampo As Object) As Boolean

        Dim formAtivo As Object = ActiveForm()
        Dim c As Control = CType(parCampo, Control)

        If Not (formAtivo Is Nothing) AndAlso formAtivo Is c.FindForm Then
            Dim activeCtrl As Control = TryCast(ActiveControlReal(formAtivo), Control)
            If activeCtrl Is Nothing Then
                ValidaCampoUserControl = False
            Else
                Dim ehGrid As Boolean = TypeOf c Is SUControls.SUGrid
                If Not ehGrid AndAlso activeCtrl Is parCampo Then
                    ValidaCampoUserControl = False
                Else            'Se campo já está com o foco
                    Dim sbb As SUControls.SUButtonBar = TryCast(activeCtrl, SUControls.SUButtonBar)
                    If Not (sbb Is Nothing) AndAlso Not sbb.CausesValidation Then
                        If GetKeyState(vbKeyLButton) < 0 OrElse GetKeyState(vbKeyRButton) < 0 OrElse GetKeyState(vbKeyMenu) < 0 Then
                            ValidaCampoUserControl = False
                            Exit Function
                        End If
                    End If
                    Dim tab As VBLibrary.VB6SSTab = TryCast(activeCtrl, VBLibrary.VB6SSTab)
                    If tab Is Nothing OrElse Not tab.CausesValidation Then
                        If Not ehGrid AndAlso TabIndexMaior(c, activeCtrl) AndAlso String.IsNullOrWhiteSpace(parCampo.Text) Then
                            ValidaCampoUserControl = False
                            Exit Function
                        End If
                    End If
                    ValidaCampoUserControl = c.Visible AndAlso c.Enabled
                End If
            End If
        Else
            ValidaCampoUserControl = False
        End If

    End Function

    Private Shared Function ActiveControlReal(ByVal parContainer As Object) As Object

        ' Goes down through nested IUserControlLC containers while each one reports an inner
        ' active control, and stops at the innermost one.
        Dim retorno As Object = parContainer.ActiveControl
        Do While TypeOf retorno Is IUserControlLC
            Dim uc As IUserControlLC = CType(retorno, IUserControlLC)
            If uc.ActiveControlUC Is Nothing Then Exit Do
            retorno = uc.ActiveControlUC
        Loop
        ActiveControlReal = retorno

    End Function

    Private Shared Function ActiveForm() As Object

        Dim result As Form = Form.ActiveForm
        ' For an MDI container the active child is the relevant form. Screen6.ActiveForm is the
        ' fallback when none is found.
        If Not (result Is Nothing) AndAlso result.IsMdiContainer Then
            result = result.ActiveMdiChild
        End If
        If result Is Nothing Then
            result = Screen6.ActiveForm
        End If
        ActiveForm = result

    End Function

    ''' <summary>
    ''' Climbs the ancestors of the active control until one shares a parent with the field. If the
    ''' form level is reached first, it restarts from the active control and moves the field one
    ''' level up. The TabIndex values are then compared at that shared level, with ties counting as
    ''' greater.
    ''' </summary>
    Private Shared Function TabIndexMaior(ByVal parCampo As Control, ByVal parCampoAtivo As Control) As Boolean

        Dim f As Form = parCampo.FindForm
        If parCampo.Parent IsNot parCampoAtivo.Parent Then
            Dim c As Control = parCampoAtivo
            Do While parCampo.Parent IsNot c.Parent
                If c.Parent Is f Then
                    c = parCampoAtivo
                    parCampo = parCampo.Parent
                Else
                    c = c.Parent
                End If
            Loop
            parCampoAtivo = c
        End If
        TabIndexMaior = parCampo.TabIndex >= parCampoAtivo.TabIndex

    End Function
End Class
