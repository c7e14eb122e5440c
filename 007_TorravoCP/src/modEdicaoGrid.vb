' Describes grid-editing field definitions, field/value pairs and bare values as Friend
' structures, and publishes one-letter type codes as String constants. The definition's Boolean
' flags marshal as COM VARIANT_BOOL through the InteropServices import.
Imports System.Runtime.InteropServices

' Estrutura de campos
Friend Structure typEdicaoGridDefCampos
    Dim idCampo As Short
    Dim nmCampo As String
    Dim dsCampo As String
    Dim dsObservacao As String
    Dim idTipo As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim idObrigatorio As Boolean
    Dim idTamanho As Short
    Dim idTamanhoDecimais As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim idEditavel As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim idCampoVirtual As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim idButtonClick As Boolean
    Dim objClickButton As Object
    Dim nmFuncaoClickButton As String
    Dim objValidateCell As Object
    Dim nmFuncaoValidateCell As String
    ''' <summary>
    ''' varItensCombo is an Object, so it takes any value and stays Nothing until assigned.
    ''' </summary>
    Dim varItensCombo As Object
End Structure

Friend Structure typEdicaoGridDefCampoValor
    Dim Campo As String
    Dim Valor As String
End Structure

Friend Structure typEdicaoGridDefValor
    Dim Valor As String
End Structure

' --- CONSTANTES
Public Module modEdicaoGrid
    ''' <summary>
    ''' Each code is one upper-case letter, so a case-sensitive comparison against a lower-case
    ''' letter fails.
    ''' </summary>
    Public Const K_DEF_CAMPO_TIPO_ALFANUMERICO As String = "A"
    Public Const K_DEF_CAMPO_TIPO_NUMERICO As String = "N"
    Public Const K_DEF_CAMPO_TIPO_DATA As String = "D"
    Public Const K_DEF_CAMPO_TIPO_HORA As String = "H"
    Public Const K_DEF_CAMPO_TIPO_FIGURA As String = "F"
    Public Const K_DEF_CAMPO_TIPO_ESPECIAL As String = "E"
    Public Const K_DEF_CAMPO_TIPO_ESPECIAL_BOOL As String = "B"
End Module
