' Controller logic for the provisions statement screen that keeps per-level totals in LocTotais
' records. Inicializar_Array_De_Niveis resets one level in both LocTabNiveis13 and LocTabNiveisFe
' before new totals are gathered for it. That level's identity comes from the current
' snpControleQuebra row.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Imports GP.Comum

Partial Public Class clrDemonstrativoProvisao
    Inherits SUControlador

    '*********************************************************************************
    'Tela:        frmDemonstraProvisao (Demonstrativo de Provisões)
    '*********************************************************************************

    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Mask passed to supEditaMascara when the level name is built from the lotação code.
    ''' </summary>
    Private locMascara As String = ""

    'controle de impressão
    Private locLinha As String = ""                                                    'local que monta o registro
    Private locSQL As String = ""                                                    'string de instrução SQL

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents pnlExecucao As SUControls.SUSSPanel

    ''' <summary>
    ''' Each entry's Valor array is Nothing until New(True) or InitializeUDT sizes it, and zeroing a
    ''' level would fail on an unsized array.
    ''' </summary>
    Friend Structure LocTotais
        Implements System.ICloneable
        Public cdLotacao As String
        Dim Nivel As Short
        Public nome As String
        Dim reglidos As Short
        Dim ValAnt As Double
        Dim ValAtuFGTS As Double
        Dim ValAtuPrev As Double
        Dim valor1 As Double
        Dim valor2 As Double
        Dim valor3 As Double
        Dim valor4 As Double
        Dim valor5 As Double
        ''' <summary>
        ''' SizeConst 33 matches ReDim Valor(32), which gives indices 0 through 32.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.R8)> Public Valor() As Double
        Dim qtde1 As Short

        ''' <summary>
        ''' The argument is ignored; a structure cannot declare a parameterless constructor, so this
        ''' one exists only to run InitializeUDT.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ReDim Valor(32)
        End Sub

        ''' <summary>
        ''' Copying Me duplicates the value fields but shares the Valor reference, so the array is
        ''' cloned to make the copy independent.
        ''' </summary>
        Public Function Clone() As LocTotais
            Dim c As LocTotais = Me
            c.Valor = VB6Support.CloneArray6(Of Double)(Valor, False)
            Return c
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel blanks the level's identity; otherwise code and name are taken from
    ''' snpControleQuebra. Either way every counter is zeroed, but only LocTabNiveis13 receives the
    ''' identity.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        Dim Contador As Short
        Dim Limite As Short
        If ZeraNivel Then
            LocTabNiveis13(Nivel).Nivel = 0
            LocTabNiveis13(Nivel).cdLotacao = ""
            LocTabNiveis13(Nivel).nome = ""
        Else
            LocTabNiveis13(Nivel).Nivel = Nivel
            LocTabNiveis13(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' For example, a formatted code and the name "Vendas" give "<formatted code>-Vendas".
            LocTabNiveis13(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value

        End If
        LocTabNiveis13(Nivel).reglidos = 0
        LocTabNiveis13(Nivel).valor1 = 0
        LocTabNiveisFe(Nivel).valor1 = 0
        LocTabNiveis13(Nivel).valor2 = 0
        LocTabNiveisFe(Nivel).valor2 = 0
        LocTabNiveis13(Nivel).valor3 = 0
        LocTabNiveisFe(Nivel).valor3 = 0
        LocTabNiveis13(Nivel).valor4 = 0
        LocTabNiveisFe(Nivel).valor4 = 0
        LocTabNiveis13(Nivel).valor5 = 0
        LocTabNiveisFe(Nivel).valor5 = 0

        LocTabNiveis13(Nivel).ValAnt = 0
        LocTabNiveis13(Nivel).ValAtuFGTS = 0
        LocTabNiveis13(Nivel).ValAtuPrev = 0
        LocTabNiveisFe(Nivel).ValAnt = 0
        LocTabNiveisFe(Nivel).ValAtuFGTS = 0
        LocTabNiveisFe(Nivel).ValAtuPrev = 0
        ' The Do loop runs at least once and covers indices 1 to 32. Index 0 is never cleared here
        ' or in the loops below.
        Contador = 1
        Do
            LocTabNiveis13(Nivel).Valor(Contador) = 0
            LocTabNiveisFe(Nivel).Valor(Contador) = 0
            Contador = Contador + 1
        Loop While Contador <= 32
        ' This loop covers 1 to the array's actual upper bound, which is 32 for arrays sized by
        ' InitializeUDT.
        Limite = VB6ArrayMethods.UBound6(LocTabNiveis13(Nivel).Valor, 1)
        For Contador = 1 To Limite
            LocTabNiveis13(Nivel).Valor(Contador) = 0
        Next Contador

        Limite = VB6ArrayMethods.UBound6(LocTabNiveisFe(Nivel).Valor, 1)
        For Contador = 1 To Limite
            LocTabNiveisFe(Nivel).Valor(Contador) = 0
        Next Contador
    End Sub


End Class
