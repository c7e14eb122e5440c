' Holds the editable rows that link cargos to an initial salary range and checks their rules
' before handing them to clsSiapcCargoSalarioInicialDAL. The constructor creates the DAL and at
' once loads the rows for code 0. Obtem reloads the rows for a given cargo and applies each row's
' structure mask to its faixa code. The typed properties read and write fields of the current row
' of glfDados. The REGRA_ functions and lookup helpers query the DAL for single values. A failing
' DAL call copies its message into glfErro, which TemErro and ObtemErro expose.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Friend Class clsSiapcCargoSalarioInicialBLL

   ''' <summary>
   ''' Created in New before Class_Initialize_VB6 runs, because Inicializa already calls it.
   ''' </summary>
   Private glfSiapcCargoSalarioInicialDAL As clsSiapcCargoSalarioInicialDAL
   ''' <summary>
   ''' Recordset-like container; every typed property works on whichever row its cursor is on.
   ''' </summary>
   Public glfDados As clsContainer
   Public glfDadosAntes As clsContainer
   ''' <summary>
   ''' An empty string means no error. Each REGRA_ function clears it on entry; the other methods
   ''' only overwrite it when a call fails.
   ''' </summary>
   Private glfErro As String = ""

   Public Function TemErro() As Boolean
      If glfErro <> "" Then
         TemErro = True
      Else
         TemErro = False
      End If
   End Function
   Public Function ObtemErro() As String
      ObtemErro = glfErro
   End Function

   Private Sub Class_Initialize_VB6()
      Inicializa()
   End Sub

   ''' <summary>
   ''' Loads the rows for code 0 through the DAL. The Boolean result is not used by
   ''' Class_Initialize_VB6, so a failure during construction is only visible through TemErro.
   ''' </summary>
   Private Function Inicializa() As Boolean
      glfErro = ""
      Inicializa = False
      glfDados = glfSiapcCargoSalarioInicialDAL.Obtem(0)
      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         Inicializa = False
      Else
         Inicializa = True
      End If
   End Function
   Public Property dados() As clsContainer
      Get
         dados = glfDados
      End Get

      Set(ByVal Value As clsContainer)
         glfDados = Value
      End Set
   End Property
   ''' <summary>
   ''' Short properties go through AsInteger of the current row; the value is not range-checked
   ''' here.
   ''' </summary>
   Public Property CD_CARGO() As Short
      Get
         CD_CARGO = glfDados.FieldByName("CD_CARGO").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("CD_CARGO").AsInteger = Value
      End Set
   End Property
   Public ReadOnly Property DS_CARGO() As String
      Get
         DS_CARGO = glfDados.FieldByName("DS_CARGO").AsString
      End Get
   End Property
   Public WriteOnly Property DS_VERBA() As String
      Set(ByVal Value As String)
         glfDados.FieldByName("DS_CARGO").AsString = Value
      End Set
   End Property
   Public Property CD_ESTRUTURA_SALARIAL() As Short
      Get
         CD_ESTRUTURA_SALARIAL = glfDados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger = Value
      End Set
   End Property


   Public Property CD_FAIXA_SALARIAL() As String
      Get
         CD_FAIXA_SALARIAL = glfDados.FieldByName("CD_FAIXA_SALARIAL").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("CD_FAIXA_SALARIAL").AsString = Value
      End Set
   End Property
   Public Property CD_GRUPO_FAIXA_SALARIAL() As Short
      Get
         CD_GRUPO_FAIXA_SALARIAL = glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger = Value
      End Set
   End Property
   Public Property NR_SEQUENCIA_FAIXA() As Short
      Get
         NR_SEQUENCIA_FAIXA = glfDados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger = Value
      End Set
   End Property
   Public Property NR_NIVEL_SALARIAL() As Short
      Get
         NR_NIVEL_SALARIAL = glfDados.FieldByName("NR_NIVEL_SALARIAL").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("NR_NIVEL_SALARIAL").AsInteger = Value
      End Set
   End Property
   Public Property VL_FAIXA_SALARIAL() As Double
      Get
         VL_FAIXA_SALARIAL = glfDados.FieldByName("VL_FAIXA_SALARIAL").AsDouble
      End Get
      Set(ByVal Value As Double)
         glfDados.FieldByName("VL_FAIXA_SALARIAL").AsDouble = Value
      End Set
   End Property
   Public Property VL_INFORMADO() As Double
      Get
         VL_INFORMADO = glfDados.FieldByName("VL_INFORMADO").AsDouble
      End Get
      Set(ByVal Value As Double)
         glfDados.FieldByName("VL_INFORMADO").AsDouble = Value
      End Set
   End Property

   Public Property DS_MASCARA_ESTRUTURA() As String
      Get
         DS_MASCARA_ESTRUTURA = glfDados.FieldByName("DS_MASCARA_ESTRUTURA").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("DS_MASCARA_ESTRUTURA").AsString = Value
      End Set
   End Property

   Public Property CD_ESTRUTURA_SALARIAL_ANTERIOR() As Short
      Get
         CD_ESTRUTURA_SALARIAL_ANTERIOR = glfDados.FieldByName("CD_ESTRUTURA_SALARIAL_ANTERIOR").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("CD_ESTRUTURA_SALARIAL_ANTERIOR").AsInteger = Value
      End Set
   End Property

   Public Property CD_GRUPO_FAIXA_SALARIAL_ANTERIOR() As Short
      Get
         CD_GRUPO_FAIXA_SALARIAL_ANTERIOR = glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR").AsInteger = Value
      End Set
   End Property

   ''' <summary>
   ''' Replaces glfDados with the DAL result for the cargo. FormataFaixa runs only on success, so a
   ''' row's faixa code is masked only after a clean read.
   ''' </summary>
   Public Function Obtem(ByVal parCdCargo As Short) As Boolean
      Obtem = False
      glfDados = glfSiapcCargoSalarioInicialDAL.Obtem(parCdCargo)
      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         Obtem = False
      Else
         Call FormataFaixa()
         Obtem = True
      End If
   End Function

   ''' <summary>
   ''' Rewrites CD_FAIXA_SALARIAL in place with the row's DS_MASCARA_ESTRUTURA; rows with an empty
   ''' mask keep their raw code. The final MoveFirst leaves the cursor on the first row for the
   ''' caller.
   ''' </summary>
   Private Sub FormataFaixa()
      glfDados.MoveFirst()
      Do While Not glfDados.EOF
         If glfDados.FieldByName("DS_MASCARA_ESTRUTURA").AsString <> "" Then
            glfDados.FieldByName("CD_FAIXA_SALARIAL").AsString = supEditaMascara(glfDados.FieldByName("CD_FAIXA_SALARIAL").AsString, glfDados.FieldByName("DS_MASCARA_ESTRUTURA").AsString)
         End If
         glfDados.MoveNext()
      Loop
      glfDados.MoveFirst()
   End Sub


   ''' <summary>
   ''' Checks every row with a nonzero CD_CARGO, stops at the first inconsistent one and saves only
   ''' when all rows pass. On failure the cursor stays on the offending row.
   ''' </summary>
   Public Function Grava(ByVal parMenu As String) As Boolean
      'Validações
      glfDados.MoveFirst()
      Do While Not glfDados.EOF
         If glfDados.FieldByName("CD_CARGO").AsInteger <> 0 Then
            ' Structure, group and sequence must be set together. For example, structure 2 with
            ' group 0 and sequence 1 fails here and names the cargo in glfErro.
            If glfDados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger > 0 AndAlso (glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger = 0 Or glfDados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger = 0) Then
               glfErro = "Verifique a faixa salarial informada para o cargo " & CStr(glfDados.FieldByName("CD_CARGO").AsInteger)
               Grava = False
               Exit Function
            End If

            If glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger > 0 AndAlso (glfDados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger = 0 Or glfDados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger = 0) Then
               glfErro = "Verifique a faixa salarial informada para o cargo " & CStr(glfDados.FieldByName("CD_CARGO").AsInteger)
               Grava = False
               Exit Function
            End If

            ' A sequence also needs a nonzero VL_FAIXA_SALARIAL, read here through AsInteger.
            If glfDados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger > 0 AndAlso (glfDados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger = 0 Or glfDados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger = 0 Or glfDados.FieldByName("VL_FAIXA_SALARIAL").AsInteger = 0) Then
               glfErro = "Verifique a faixa salarial informada para o cargo " & CStr(glfDados.FieldByName("CD_CARGO").AsInteger)
               Grava = False
               Exit Function
            End If
         End If
         glfDados.MoveNext()
      Loop
      ' Rewound so the DAL receives the container from its first row.
      glfDados.MoveFirst()

      If glfSiapcCargoSalarioInicialDAL.Grava(glfDados, parMenu) = False Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         Grava = False
      Else
         Grava = True
      End If
   End Function
   ''' <summary>
   ''' Delegates the delete to the DAL and only translates its result into glfErro.
   ''' </summary>
   Public Function ExcluiTodas(ByVal parMenu As String) As Boolean
      ExcluiTodas = False
      If glfSiapcCargoSalarioInicialDAL.ExcluiTodas(parMenu) = False Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         ExcluiTodas = False
      Else
         ExcluiTodas = True
      End If
   End Function
   ''' <summary>
   ''' A structure of 0 or below is accepted without a lookup. A positive one passes only if the DAL
   ''' lookup returns at least one row.
   ''' </summary>
   Public Function REGRA_CD_ESTRUTURA(ByVal Value As Short) As Boolean

      REGRA_CD_ESTRUTURA = False
      glfErro = ""

      If Val(Value) > 0 Then
         Dim RecSNS As DAORecordset
         RecSNS = glfSiapcCargoSalarioInicialDAL.SalarioEstrutura_Ler(Value)
         If glfSiapcCargoSalarioInicialDAL.TemErro Then
            glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         Else
            If Not RecSNS.EOF Then
               REGRA_CD_ESTRUTURA = True
            Else
               glfErro = "Estrutura Salarial não cadastrada."
               REGRA_CD_ESTRUTURA = False
            End If
            RecSNS.Close()
         End If
      Else
         REGRA_CD_ESTRUTURA = True
      End If
   End Function

   ''' <summary>
   ''' Empty text is accepted. A positive group needs a structure and an existing group row. A value
   ''' that Val reads as 0 or less is rejected only when a structure is set. For example, group "0"
   ''' with structure 3 gives "deve ser maior que 0", while group "0" with structure 0 is accepted.
   ''' </summary>
   Public Function REGRA_CD_GRUPO_FAIXA_SALARIAL(ByVal parEstrutura As Short, ByVal Value As String) As Boolean

      REGRA_CD_GRUPO_FAIXA_SALARIAL = False
      glfErro = ""

      If Value = "" Then
         REGRA_CD_GRUPO_FAIXA_SALARIAL = True
      ElseIf Val(Value) > 0 Then
         If Val(parEstrutura) = 0 Then
            glfErro = "Estrutura Salarial deve ser informada."
            REGRA_CD_GRUPO_FAIXA_SALARIAL = False
         Else
            Dim RecSGFS As DAORecordset
            RecSGFS = glfSiapcCargoSalarioInicialDAL.Grupo_Faixa_Salarial_Ler(parEstrutura, Value)
            If glfSiapcCargoSalarioInicialDAL.TemErro Then
               glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
            Else
               If Not RecSGFS.EOF Then
                  REGRA_CD_GRUPO_FAIXA_SALARIAL = True
               Else
                  glfErro = "Grupo de Faixa Salarial não cadastrado."
                  REGRA_CD_GRUPO_FAIXA_SALARIAL = False
               End If
               RecSGFS.Close()
            End If
         End If
      ElseIf Val(parEstrutura) > 0 Then 'Se for cdGrupoFaixaSalarial = 0

         glfErro = "Grupo de Faixa Salarial deve ser maior que 0."
         REGRA_CD_GRUPO_FAIXA_SALARIAL = False
      Else
         REGRA_CD_GRUPO_FAIXA_SALARIAL = True
      End If
   End Function

   ''' <summary>
   ''' The checks run in order: structure first, then group, then the DAL lookup. A sequence of 0 or
   ''' below is accepted without checking the others.
   ''' </summary>
   Public Function REGRA_NR_SEQUENCIA_FAIXA(ByVal parEstrutura As Short, ByVal parGrupo As Short, ByVal Value As Short) As Boolean

      REGRA_NR_SEQUENCIA_FAIXA = False
      glfErro = ""

      If Value > 0 Then
         If Val(parEstrutura) = 0 Then
            glfErro = "Estrutura Salarial deve ser informada."
            REGRA_NR_SEQUENCIA_FAIXA = False
         ElseIf Val(parGrupo) = 0 Then
            glfErro = "Grupo de Faixa Salarial deve ser informado."
            REGRA_NR_SEQUENCIA_FAIXA = False
         Else
            Dim RecSFS As DAORecordset
            RecSFS = glfSiapcCargoSalarioInicialDAL.Faixa_Salarial_Ler(parEstrutura, parGrupo, Value)
            If glfSiapcCargoSalarioInicialDAL.TemErro Then
               glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
            Else
               If Not RecSFS.EOF Then
                  REGRA_NR_SEQUENCIA_FAIXA = True
               Else
                  glfErro = "Faixa Salarial não cadastrada."
                  REGRA_NR_SEQUENCIA_FAIXA = False
               End If
               RecSFS.Close()
            End If
         End If
      Else
         REGRA_NR_SEQUENCIA_FAIXA = True
      End If
   End Function

   ''' <summary>
   ''' Returns cdEstruturaSalarial from the first row read, or 0 both when no row is found and when
   ''' the DAL reports an error.
   ''' </summary>
   Public Function SalarioEstrutura_Ler(ByVal parEstrutura As Short) As Short
      Dim RecSE As DAORecordset
      RecSE = glfSiapcCargoSalarioInicialDAL.SalarioEstrutura_Ler(parEstrutura)

      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         SalarioEstrutura_Ler = 0
      Else
         If Not RecSE.EOF Then
            SalarioEstrutura_Ler = RecSE("cdEstruturaSalarial").Value
         Else
            SalarioEstrutura_Ler = 0
         End If
         RecSE.Close()
      End If
   End Function

   ''' <summary>
   ''' True when the DAL query returns any row; False when it returns none or fails.
   ''' </summary>
   Public Function CargoSalarioFaixa_Existe() As Boolean
      Dim RecEAC As DAORecordset

      RecEAC = glfSiapcCargoSalarioInicialDAL.CargoSalarioFaixa_Existe

      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         CargoSalarioFaixa_Existe = False
      Else
         If Not RecEAC.EOF Then
            CargoSalarioFaixa_Existe = True
         Else
            CargoSalarioFaixa_Existe = False
         End If
         RecEAC.Close()
      End If

   End Function

   ''' <summary>
   ''' Returns vlFaixaSalarial from the first matching row. It returns 0 both when nothing is found
   ''' and on a DAL error, so check TemErro to tell the two apart.
   ''' </summary>
   Public Function SalarioFaixa_ValorFaixa(ByVal parEstrutura As Short, ByVal parGrupo As Short, ByVal parSequenciaFaixa As Short) As Double
      Dim RecSF As DAORecordset
      RecSF = glfSiapcCargoSalarioInicialDAL.SalarioFaixa_Ler(parEstrutura, parGrupo, parSequenciaFaixa)

      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         SalarioFaixa_ValorFaixa = 0
      Else
         If Not RecSF.EOF Then
            SalarioFaixa_ValorFaixa = RecSF("vlFaixaSalarial").Value
         Else
            SalarioFaixa_ValorFaixa = 0
         End If
         RecSF.Close()
      End If
   End Function

   ''' <summary>
   ''' Same lookup as SalarioFaixa_ValorFaixa, but returns the unmasked cdFaixaSalarial, or an empty
   ''' string when nothing is found or the DAL fails.
   ''' </summary>
   Public Function SalarioFaixa_Faixa(ByVal parEstrutura As Short, ByVal parGrupo As Short, ByVal parSequenciaFaixa As Short) As String
      Dim RecSF As DAORecordset
      RecSF = glfSiapcCargoSalarioInicialDAL.SalarioFaixa_Ler(parEstrutura, parGrupo, parSequenciaFaixa)

      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         SalarioFaixa_Faixa = ""
      Else
         If Not RecSF.EOF Then
            SalarioFaixa_Faixa = RecSF("cdFaixaSalarial").Value
         Else
            SalarioFaixa_Faixa = ""
         End If
         RecSF.Close()
      End If
   End Function

   ''' <summary>
   ''' Returns the structure's dsMascara, the same kind of mask FormataFaixa applies, or an empty
   ''' string when the structure is missing or the read fails.
   ''' </summary>
   Public Function EstruturaSalarial_Mascara(ByVal parEstrutura As Short) As String
      Dim RecSE As DAORecordset
      RecSE = glfSiapcCargoSalarioInicialDAL.SalarioEstrutura_Ler(parEstrutura)

      If glfSiapcCargoSalarioInicialDAL.TemErro Then
         glfErro = glfSiapcCargoSalarioInicialDAL.ObtemErro
         EstruturaSalarial_Mascara = ""
      Else
         If Not RecSE.EOF Then
            EstruturaSalarial_Mascara = RecSE("dsMascara").Value
         Else
            EstruturaSalarial_Mascara = ""
         End If
         RecSE.Close()
      End If
   End Function

   ''' <summary>
   ''' The order matters: the DAL and glfDadosAntes exist before Class_Initialize_VB6 loads the
   ''' first data.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      glfSiapcCargoSalarioInicialDAL = New clsSiapcCargoSalarioInicialDAL
      glfDadosAntes = New clsContainer
      Class_Initialize_VB6()
   End Sub

End Class
