' Keeps the set of column definitions in a clsContainer with two fields: the column name used for
' lookups and the clsAS_Coluna object itself. The container also serves as a cursor. Primeiro,
' Ultimo, Proximo, Anterior and Indice move it, and Coluna, TemRegistros and the name searches
' read at its current position. AdicionaColunaExt builds a column from its arguments, allows at
' most one total column and one adjustable column among those added through it, then passes the
' column to AdicionaColuna. Most members catch errors and pass them to sugTrataErroASComponentes
' with the member's name.
Imports System.Runtime.InteropServices
Imports SULibrary

<ProgId("asGridPaginadaP.clsAS_Colunas")>
<VBLibrary.VB6Object("asGridPaginadaP.clsAS_Colunas")>
Public Class clsAS_Colunas
    Implements IDisposable

    ''' <summary>
    ''' Created in the constructor, and every member below dereferences it. None of them works after
    ''' Dispose sets it to Nothing; TemRegistros has no Try, so it throws straight to the caller.
    ''' </summary>
    Private glfColunas As clsContainer

    ''' <summary>
    ''' Holds the name of the column already flagged as total, or empty when there is none.
    ''' AdicionaColunaExt checks it to reject a second one.
    ''' </summary>
    Private glfCampoTotal As String = ""

    Private glfColunaAjustavel As String = ""

    Public ReadOnly Property TemRegistros() As Boolean
        Get
            Return Not glfColunas.EOF
        End Get
    End Property

    Public ReadOnly Property Coluna() As clsAS_Coluna
        Get
            ' And evaluates both sides. The current column is returned only when the set is
            ' non-empty and the cursor is not past the end; otherwise the result is Nothing.
            If glfColunas.Count > 0 And Not glfColunas.EOF Then
                Coluna = glfColunas.FieldByName("Coluna").AsObject
            Else
                Coluna = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property QuantidadeRegistros() As Integer
        Get
            Return glfColunas.Count
        End Get
    End Property

    Public Property Indice() As Integer
        Get
            Return glfColunas.Index
        End Get
        Set(ByVal pValue As Integer)
            glfColunas.Index = pValue
        End Set
    End Property

    ''' <summary>
    ''' When Locate succeeds, the object is read from the row it found. If an exception is handled
    ''' instead, the function returns Nothing, because its result variable was never assigned.
    ''' </summary>
    Public Function ColunaPeloNome(ByVal parNome As String) As clsAS_Coluna

        Try

            If glfColunas.Locate("NomeColuna", parNome) Then
                ColunaPeloNome = glfColunas.FieldByName("Coluna").AsObject
            Else
                ColunaPeloNome = Nothing
            End If

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ColunaPeloNome")
        End Try

    End Function

    Public Function ExisteColuna(ByVal parNome As String) As Boolean

        Try

            ExisteColuna = glfColunas.Locate("NomeColuna", parNome)

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ExisteColuna")
            ExisteColuna = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with no check for a repeated name or for the total and adjustable limits; only
    ''' AdicionaColunaExt applies those limits.
    ''' </summary>
    Public Sub AdicionaColuna(ByVal parColuna As clsAS_Coluna)

        Try

            glfColunas.Insert()
            glfColunas.FieldByName("NomeColuna").AsString = parColuna.Nome
            glfColunas.FieldByName("Coluna").AsObject = parColuna

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "AdicionaColuna")
        End Try

    End Sub

    Public Sub AdicionaColunaExt(
        ByVal parNome As String,
        ByVal parTipoDado As enuContainerDataType,
        Optional ByVal parTitulo As String = "",
        Optional ByVal parTamanho As Single = 0,
        Optional ByVal parExibirToolTipSomatorio As Boolean = False,
        Optional ByVal parImagens As clsAS_ImagensColuna = Nothing,
        Optional ByVal parVisivel As Boolean = True,
        Optional ByVal parOrdem As Short = 0,
        Optional ByVal parAlinhamento As enuAlinhamentoGridPaginada = enuAlinhamentoGridPaginada.Nenhum,
        Optional ByVal parEditavel As Boolean = False,
        Optional ByVal parObrigatorio As Boolean = False,
        Optional ByVal parEhCampoTotal As Boolean = False,
        Optional ByVal parDescricaoCampoTotal As String = vbNullString,
        Optional ByVal parEhColunaAjustavel As Boolean = False,
        Optional ByVal parMascara As String = vbNullString
    )

        Dim objColuna As clsAS_Coluna

        Try

            ' Example: adding Valor with parEhCampoTotal True records Valor. A later column with
            ' the same flag raises error 65500 naming Valor, the Catch hands that error to the
            ' handler, and the second column is never added.
            If parEhCampoTotal Then
                If glfCampoTotal <> String.Empty Then
                    Err.Raise(65500, , "Já existe a coluna " & glfCampoTotal & " definida como Campo Total.")
                Else
                    glfCampoTotal = parNome
                End If
            End If

            If parEhColunaAjustavel Then
                If glfColunaAjustavel <> String.Empty Then
                    Err.Raise(65500, , "Já existe a coluna " & glfColunaAjustavel & " definida como Coluna Ajustável.")
                Else
                    glfColunaAjustavel = parNome
                End If
            End If

            ' VB string equality treats Nothing and an empty string as equal. So a currency column
            ' with no mask or an empty mask gets #,##0.00, while any mask given explicitly is
            ' kept.
            If parTipoDado = enuContainerDataType.enuCNTDataTypeCurrency AndAlso parMascara = vbNullString Then
                parMascara = "#,##0.00"
            End If

            objColuna = New clsAS_Coluna
            With objColuna
                .Nome = parNome
                .TipoDado = parTipoDado
                .Titulo = parTitulo
                .Tamanho = parTamanho
                .ExibirToolTipSomatorio = parExibirToolTipSomatorio
                .Imagens = parImagens
                .Visivel = parVisivel
                .Ordem = parOrdem
                .Alinhamento = parAlinhamento
                .Editavel = parEditavel
                .Obrigatorio = parObrigatorio
                .EhCampoTotal = parEhCampoTotal
                .DescricaoCampoTotal = parDescricaoCampoTotal
                .EhColunaAjustavel = parEhColunaAjustavel
                .Mascara = parMascara
            End With

            ' The container keeps its own reference to the column, so clearing the local variable
            ' afterwards does not remove it.
            AdicionaColuna(objColuna)

            objColuna = Nothing

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "AdicionaColunaExt")
            objColuna = Nothing
        End Try

    End Sub

    Public Sub Primeiro()

        Try

            glfColunas.MoveFirst()

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Primeiro")
        End Try

    End Sub

    Public Sub Ultimo()

        Try

            glfColunas.MoveLast()

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Ultimo")
        End Try

    End Sub

    Public Sub Proximo()

        Try

            glfColunas.MoveNext()

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Proximo")
        End Try

    End Sub

    Public Sub Anterior()

        Try

            glfColunas.MovePrevious()

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Anterior")
        End Try

    End Sub

    ''' <summary>
    ''' Defines the two container fields before any row can be inserted. AdicionaColuna and the
    ''' Locate and FieldByName calls depend on the names NomeColuna and Coluna matching these.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Try

            glfColunas = New clsContainer
            glfColunas.AddField("NomeColuna", enuContainerDataType.enuCNTDataTypeString)
            glfColunas.AddField("Coluna", enuContainerDataType.enuCNTDataTypeObject)

            glfCampoTotal = vbNullString
            glfColunaAjustavel = vbNullString

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Class_Initialize")
        End Try

    End Sub

    Private Sub Class_Terminate_VB6()

        Try

            glfColunas = Nothing

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "Class_Terminate")
        End Try

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
