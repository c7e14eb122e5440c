' Defines one editable grid column: its name, caption, type, size and decimals, and its required
' and editable flags. It also holds objects paired with function names for button clicks and cell
' validation, combo items, a mask, alignment and a tooltip.
Imports System.Runtime.InteropServices

Public Structure typEdicaoGridDefCampos
    Dim idCampo As Short
    Dim nmCampo As String
    Dim dsCampo As String
    Dim dsObservacao As String
    Dim idTipo As String
    ''' <summary>
    ''' This Boolean and the other MarshalAs-marked flags below marshal as two-byte VARIANT_BOOL
    ''' values, with True as -1.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim idObrigatorio As Boolean
    Dim idTamanho As Short
    Dim idTamanhoDecimais As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim idEditavel As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim idCampoVirtual As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim idButtonClick As Boolean

    'idButtonClick = True
    Dim objClickButton As Object
    Dim nmFuncaoClickButton As String

    Dim objValidateCell As Object
    Dim nmFuncaoValidateCell As String

    'Itens de uma combo
    Dim varItensCombo As Object 'Array

    'Tratamento da validação e apresentação de campo
    Dim dsMascara As String

    Dim idAlinhamento As Short

    <MarshalAs(UnmanagedType.VariantBool)> Dim idToolTip As Boolean

    Dim idDefaultCombo As Short
End Structure
