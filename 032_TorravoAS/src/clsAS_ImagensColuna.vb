' Maps numeric cell values to images for a grid column. The mappings are held in a two-field
' clsContainer keyed by Valor, with the clsAS_ImagemColuna wrapper stored beside it. Entries are
' added whole or built from a value and an image. They are then found by value, or walked with
' Primeiro, Proximo and TemRegistros while ImagemColuna reads the current record. Errors are
' caught inside each method and shown as a translated critical message box.
#Region "Imports..."

Imports System.Drawing
Imports SULibrary
Imports VBLibrary

#End Region

#Region "Comentarios..."

'---------------------------------------------------------------------------------------
' Purpose : Classe Interna do ASGridPaginada ... não exponível...
'---------------------------------------------------------------------------------------

#End Region

<System.Runtime.InteropServices.ProgId("asGridPaginadaP.clsAS_ImagensColuna")> _
<VB6ObjectAttribute("asGridPaginadaP.clsAS_ImagensColuna")> _
Public Class clsAS_ImagensColuna : Implements IDisposable

#Region "Declaracoes..."

    ''' <summary>
    ''' Container with the fields Valor (integer) and Imagem (object), created in
    ''' Class_Initialize_VB6 and set to Nothing by Dispose; its current record is shared by
    ''' navigation, TemRegistros and ImagemColuna.
    ''' </summary>
    Private glfImagensColuna As clsContainer

#End Region

#Region "Propriedades..."

    Public ReadOnly Property TemRegistros() As Boolean
        Get

            ' Not inside a Try block, so after Dispose this throws to the caller instead of
            ' showing a message.
            TemRegistros = Not (glfImagensColuna.EOF)

        End Get
    End Property

    Public ReadOnly Property ImagemColuna() As clsAS_ImagemColuna
        Get

            ' Gives Nothing for an empty list or a cursor past the end; And evaluates both sides,
            ' so EOF is read even when Count is zero.
            If (glfImagensColuna.Count > 0) And Not glfImagensColuna.EOF Then
                ImagemColuna = glfImagensColuna.FieldByName("Imagem").AsObject
            Else
                ImagemColuna = Nothing
            End If

        End Get
    End Property

    Public ReadOnly Property QuantidadeRegistros() As Integer
        Get

            QuantidadeRegistros = glfImagensColuna.Count

        End Get
    End Property

#End Region

#Region "Metodos Publicos..."

    Public Function ImagemColunaPeloValor(ByVal parValor As Short) As clsAS_ImagemColuna

        Dim objImagemColuna As clsAS_ImagemColuna

        Try

            ' Example: after AdicionaImagemColunaExt(1, img), looking up 1 returns the wrapper
            ' whose Imagem is img, and looking up 2 returns Nothing.
            If glfImagensColuna.Locate("Valor", parValor) Then
                objImagemColuna = glfImagensColuna.FieldByName("Imagem").AsObject
                ImagemColunaPeloValor = objImagemColuna
            Else
                ImagemColunaPeloValor = Nothing
            End If

        Catch ex As Exception
            ' The return value is never assigned on this path, so the function gives its default,
            ' Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Function ExisteImagemColuna(ByVal parValor As Short) As Boolean

        Try

            ' Uses the same Locate lookup as ImagemColunaPeloValor.
            ExisteImagemColuna = glfImagensColuna.Locate("Valor", parValor)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ExisteImagemColuna = False
        End Try

    End Function

    Public Sub AdicionaImagemColuna(ByVal parImagemColuna As clsAS_ImagemColuna)

        Try

            ' Insert comes first so both writes fill the new record; repeated values are not
            ' rejected and produce extra records.
            glfImagensColuna.Insert()

            ' The Short key is widened to Integer to fit the ftContainerInt field.
            glfImagensColuna.FieldByName("Valor").AsInteger = parImagemColuna.Valor
            glfImagensColuna.FieldByName("Imagem").AsObject = parImagemColuna

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub AdicionaImagemColunaExt(ByVal parValor As Short, ByVal parImagem As Image)

        Dim objImagemColuna As clsAS_ImagemColuna

        Try

            objImagemColuna = New clsAS_ImagemColuna()

            objImagemColuna.Valor = parValor
            objImagemColuna.Imagem = parImagem

            AdicionaImagemColuna(objImagemColuna)

            ' Clears only the local variable; the container keeps its own reference to the
            ' wrapper.
            objImagemColuna = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            objImagemColuna = Nothing
        End Try

    End Sub

    Public Sub Primeiro()

        Try

            ' Callers visit every entry by calling Primeiro, then reading ImagemColuna and calling
            ' Proximo while TemRegistros is True.
            glfImagensColuna.MoveFirst()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Ultimo()

        Try

            glfImagensColuna.MoveLast()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Proximo()

        Try

            glfImagensColuna.MoveNext()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Anterior()

        Try

            glfImagensColuna.MovePrevious()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "Eventos Classe..."

    Private Sub Class_Initialize_VB6()

        Try

            glfImagensColuna = New clsContainer

            ' These field names must match the strings passed to Locate and FieldByName in the
            ' other members.
            glfImagensColuna.AddField("Valor", enuContainerDataType.ftContainerInt)
            glfImagensColuna.AddField("Imagem", enuContainerDataType.ftContainerObject)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub Class_Terminate_VB6()

        Try

            ' Drops this class's reference to the container, so later member calls fail.
            glfImagensColuna = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "Novo Construtor e Destrutor."

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean) Sub
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
