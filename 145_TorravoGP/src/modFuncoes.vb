' Collects shared constants and helpers for the GP service. Most constants are string keys naming
' fields or columns, grouped by feature such as access, payslip, registration data, mail and
' messages; a few are numeric codes. The helpers split file paths, run SQL against the GP database
' or a given company database and raise on failure, rethrow a caught error with or without calling
' supRollback first, and wrap clsGPLIB.MontaFaixa for a given company database.
Imports SULibrary

Module modFuncoes

    ''' <summary>
    ''' Numeric codes, not keys; values don't follow declaration order, since CODIGO_RG is 2 and
    ''' CODIGO_NOME_MAE is 3, so use the constants rather than positions.
    ''' </summary>
    Public Const CODIGO_DATA_NASCIMENTO As Short = 1
    Public Const CODIGO_NOME_MAE As Short = 3
    Public Const CODIGO_RG As Short = 2
    Public Const CODIGO_NOME_COMPLETO As Short = 4
    Public Const QTDE_PERGUNTA As Short = 2
    ''' <summary>
    ''' From here on most constants are string keys; the string value, not the constant name, is
    ''' what has to match the field or column, so a rename must keep the value.
    ''' </summary>
    Public Const PKID_PERGUNTA As String = "PKIDPergunta"
    Public Const PERGUNTA As String = "DS_PERGUNTA"
    Public Const TAMANHO_CAMPO As String = "TM_CAMPO"
    Public Const TIPO_CAMPO As String = "TP_CAMPO"
    Public Const RESPOSTA As String = "Resposta"
    Public Const CPF = "CPF"
    Public Const LICENCALIC = "LICENCA_LIC"
    Public Const NOME_CLIENTE = "NMPREFEITURA"
    Public Const CNPJ As String = "CNPJ"
    Public Const TP_INSCRICAO As String = "TP_INSCRICAO"

    'Os valores são montados e depois declarados dentro de um DataSet. Eles
    'depois são colocados em um FlagObjeto. Assim usamos essas constantes
    Public Const VALIDOU_CPF As String = "ValidouCPF"
    Public Const VALIDOU_PERGUNTAS As String = "ValidouCPF"
    Public Const MSG_ERROR As String = "MsgError"

    'Primeiro acesso
    Public Const MATRICULA As String = "CdMatricula"
    Public Const CONTRATO As String = "SqContrato"
    Public Const CD_PESSOA As String = "CD_PESSOA"
    Public Const Empresa As String = "CdEmpresa"
    Public Const TP_CALCULO As String = "TpCalculo"
    Public Const SQ_HABILITACAO As String = "SqHabilitacao"
    Public Const ARQ_CONTRACHEQUE As String = "ArqContracheque"
    Public Const ANO_COMPETENCIA As String = "AnoCompetencia"
    Public Const MES_COMPETENCIA As String = "MesCompetencia"
    Public Const CONTRACHEQUE_CONCLUIDO As String = "ContraChequeConcluido"
    Public Const ARQDIR_CONTRACHEQUE_GERADO As String = "ArqDirContraChequeGerado"
    ''' <summary>
    ''' Holds the same key as COMP_RENDIMENTO_XML_CONCLUIDO, so both names address one entry.
    ''' </summary>
    Public Const COMP_RENDIMENTO_CONCLUIDO As String = "RendimentoConcluido"
    ''' <summary>
    ''' Same key as ARQDIR_COMPROVANTERENDIMENTO_GERADO.
    ''' </summary>
    Public Const ARQDIR_COMP_RENDIMENTO_GERADO As String = "ArqDirComprovanteRendimentoGerado"
    Public Const VL_BASE As String = "VL_BASE"
    Public Const VL_LIQUIDO As String = "VL_LIQUIDO"
    Public Const CONTRACHEQUE_VALIDO As String = "ContrachequeValido"
    ''' <summary>
    ''' The value is the mixed-case DsToKen; copy it exactly wherever a lookup is case-sensitive.
    ''' </summary>
    Public Const TOKEN As String = "DsToKen"


    'Validações dos campos de Data
    Public Const VALIDA_DIA As String = "FL_DIA_DATA"
    Public Const VALIDA_MES As String = "FL_MES_DATA"
    Public Const VALIDA_ANO As String = "FL_ANO_DATA"
    Public Const VALIDA_TRES_PRIMEIROS_DIGITOS As String = "FL_TRES_PRIMEIROS_DIGITOS"
    Public Const VALIDA_TRES_ULTIMOS_DIGITOS As String = "FL_TRES_ULTIMOS_DIGITOS"


    Public Const FK_PERGUNTA_REGRA As String = "FK_PORTAL_PERGUNTA_CAMPO"
    Public Const CD_CAMPO As String = "CD_CAMPO"
    Public Const VALIDOU_RESPOSTAS As String = "ValidouRespostas"

    'Senha de acesso
    Public Const SENHA As String = "SENHA"
    ''' <summary>
    ''' The value reads ValidouSenha although the constant says USUARIO; search by the string when
    ''' tracing it.
    ''' </summary>
    Public Const VALIDOU_USUARIO As String = "ValidouSenha"
    Public Const NOME_SERVIDOR As String = "nmPessoa"

    'Comprovante de Rendimento Anual & Contracheque
    Public Const ARQ_RENDIMENTO As String = "ArqRendimento"
    Public Const ANO_COMP_RENDIMENTO = "NrAnoBase"
    Public Const COMP_RENDIMENTO_XML_CONCLUIDO As String = "RendimentoConcluido"
    Public Const ARQDIR_COMPROVANTERENDIMENTO_GERADO As String = "ArqDirComprovanteRendimentoGerado"

    Public Const DATA_CONSIDERADEMITIDOS = "DT_CONSIDERADEMITIDOS"
    Public Const IN_CONSIDERADEMITIDOS = "IN_CONSIDERADEMITIDOS"

    Public Const PESSOA = "cdPessoa"
    Public Const DE_EMAIL = "DS_SMTP_EMAIL"
    Public Const PORTA_SMTP = "NR_SMTP_PORTA"
    Public Const USUARIO_SMTP = "DS_SMTP_USUARIO"
    Public Const SERVIDOR_SMTP = "DS_SMTP_NOME"
    Public Const IN_SMTP_AUTENTICA = "IN_SMTP_AUTENTICA"
    Public Const IN_SMTP_SSL = "IN_SMTP_SSL"
    Public Const SENHA_SMTP = "DS_SMTP_SENHA"

    Public Const EMAIL_SERVIDOR As String = "EMail"
    Public Const EMAIL_PESSOAL_SERVIDOR As String = "emailPessoal"
    Public Const EMAIL_VALIDO As String = "EMAIL_VALIDO"
    Public Const ALT_EMAIL_PENDENTE As String = "IN_PENDENTE"
    Public Const DT_ALT_EMAIL_EXPIRACAO As String = "DT_EXPIRACAO"
    Public Const URL_VALIDA As String = "DS_URL_VALIDA"
    Public Const NR_RENOVACAO_SENHA As String = "NR_DIAS_RENOVACAO_SENHA"
    Public Const DATA_ALT_SENHA As String = "DT_PEDIDO_ALTERACAO"
    Private Const GUID As String = "CD_CHAVE" ' Private: a Public GUID hid System.Guid from the whole GP program (no caller reads it)
    Public Const GUID_VALIDA As String = "GUID_VALIDA"
    Public Const VALIDA_PRIMEIRO_ACESSO As String = "VALIDA_PRIMEIRO_ACESSO"
    ''' <summary>
    ''' Short flag values 1 and 0 paired under these names; compare against the constants rather
    ''' than bare numbers.
    ''' </summary>
    Public Const ALT_SENHA_PENDENTE As Short = 1
    Public Const ALT_SENHA_CONCLUIDA As Short = 0

    Public Const DIR_TEMP_LOGO As String = "DIR_TEMP_LOGO"
    Public Const CAMINHO_TEMP_LOGO As String = "CAMINHO_TEMP_LOGO"
    Public Const POSSUI_IMAGEM As String = "POSSUI_IMAGEM"
    Public Const VERSAO As String = "VERSAO"
    Public Const VERSAODLL As String = "VERSAODLL"
    Public Const DS_OBSERVACAO As String = "DS_OBSERVACAO"
    Public Const TERMO_USO As String = "TERMO_USO"
    Public Const STATUS As String = "IN_STATUS"
    Public Const IN_EXIBE_AVISO_STATUS As String = "IN_EXIBE_AVISO_STATUS"

    'Alterar Dados Cadastrais
    Public Const NOMECOMPLETO As String = "NOMECOMPLETO"
    Public Const APELIDO As String = "APELIDO"
    Public Const NOMEPAI As String = "NOMEPAI"
    Public Const NOMEMAE As String = "NOMEMAE"
    Public Const TIPOSANGUINEO As String = "TIPOSANGUINEO"
    Public Const FATORRH As String = "FATORRH"
    Public Const ESTADOCIVIL As String = "ESTADOCIVIL"
    Public Const NOMECARTORIO As String = "NOMECARTORIO"
    Public Const NUMEROREGISTRO As String = "NUMEROREGISTRO"
    Public Const IDENTIFICACAOLIVRO As String = "IDENTIFICACAOLIVRO"
    Public Const NUMEROFOLHA As String = "NUMEROFOLHA"
    Public Const CIDADENASCIMENTO As String = "CIDADENASCIMENTO"
    Public Const DATAENTRADACERTIDAO As String = "DATAENTRADACERTIDAO"
    Public Const ESTADO As String = "ESTADO"
    Public Const CIDADE As String = "CIDADE"
    Public Const ENDERECO As String = "ENDERECO"
    Public Const NUMERO As String = "NUMERO"
    Public Const COMPLEMENTO As String = "COMPLEMENTO"
    Public Const BAIRRO As String = "BAIRRO"
    Public Const CEP As String = "CEP"
    Public Const TELEFONERESIDENCIAL As String = "TELEFONERESIDENCIAL"
    Public Const TELEFONECELULAR As String = "TELEFONECELULAR"
    Public Const TELEFONERECADO As String = "TELEFONERECADO"
    Public Const EMAILCOMERCIAL As String = "EMAILCOMERCIAL"
    Public Const EMAILPESSOAL As String = "EMAILPESSOAL"
    Public Const NUMEROCPTS As String = "NUMEROCPTS"
    Public Const SERIECTPS As String = "SERIECTPS"
    Public Const UFCTPS As String = "UFCTPS"
    Public Const DATAEXPEDICAOCTPS As String = "DATAEXPEDICAOCTPS"
    Public Const NUMEROPIS As String = "NUMEROPIS"
    Public Const DATACADASTROPIS As String = "DATACADASTROPIS"
    Public Const NUMERORG As String = "NUMERORG"
    Public Const ORGAORG As String = "ORGAORG"
    Public Const UFRG As String = "UFRG"
    Public Const DATAEXPEDICAORG As String = "DATAEXPEDICAORG"
    Public Const NUMEROTITULO As String = "NUMEROTITULO"
    Public Const ZONATITULO As String = "ZONATITULO"
    Public Const SECAOTITULO As String = "SECAOTITULO"
    Public Const DATAEMISSAOTITULO As String = "DATAEMISSAOTITULO"
    Public Const CIDADETITULO As String = "CIDADETITULO"
    Public Const UFTITULO As String = "UFTITULO"
    Public Const NUMERORESERVISTA As String = "NUMERORESERVISTA"
    Public Const SERIERESERVISTA As String = "SERIERESERVISTA"
    Public Const CATEGORIARESERVISTA As String = "CATEGORIARESERVISTA"
    Public Const DATEEMISSAORESERVISTA As String = "DATEEMISSAORESERVISTA"
    Public Const CIDADERESERVISTA As String = "CIDADERESERVISTA"
    Public Const UFRESERVISTA As String = "UFRESERVISTA"
    Public Const NUMEROCNH As String = "NUMEROCNH"
    Public Const CATEGORIACNH As String = "CATEGORIACNH"
    Public Const DATAVALIDADECNH As String = "DATAVALIDADECNH"
    Public Const DATAEMISSAOCNH As String = "DATAEMISSAOCNH"
    Public Const DATACONCLUSAOFORMACAO As String = "DATACONCLUSAOFORMACAO"
    Public Const INCERTIDAO As String = "INCERTIDAO"
    Public Const TIPOSEXO As String = "TIPOSEXO"
    Public Const ARQ_IDSECAO As String = "ARQ_IDSECAO"
    Public Const ARQ_EXTENSAO As String = "ARQ_EXTENSAO"
    Public Const ARQ_NOME As String = "ARQ_NOME"
    Public Const ARQ_TIPO As String = "ARQ_TIPO"
    Public Const ARQ_TAMANHO As String = "ARQ_TAMANHO"
    Public Const ARQ_DATA_CRIACAO As String = "ARQ_DATA_CRIACAO"
    Public Const ARQ_IN_COMPACTADO As String = "ARQ_IN_COMPACTADO"
    ''' <summary>
    ''' Same value as CONTAINER_ARQUIVOS below, so both names address one key.
    ''' </summary>
    Public Const PORTAL_PESSOA_ARQUIVO As String = "CONTAINER_ARQUIVOS"
    Public Const CAMINHO_ARQUIVO_TEMP As String = "CAMINHO_ARQUIVO_TEMP"
    Public Const CD_ESTADO_CIVIL As String = "CD_ESTADO_CIVIL"
    Public Const DS_ESTADO_CIVIL As String = "DS_ESTADO_CIVIL"
    Public Const CD_REGIME_CASAMENTO As String = "CD_REGIME_CASAMENTO"
    Public Const DS_REGIME_CASAMENTO As String = "DS_REGIME_CASAMENTO"
    Public Const IN_EXIBE_TERMO As String = "IN_EXIBE_TERMO"
    Public Const ID_CAMPO As String = "ID_CAMPO"
    Public Const LISTA_CAMPOS_INCONSISTENTES As String = "LISTA_CAMPOS_INCONSISTENTES"
    Public Const LISTA_SECOES_INCONSISTENTES As String = "LISTA_SECOES_INCONSISTENTES"
    Public Const CONTAINER_ARQUIVOS As String = "CONTAINER_ARQUIVOS"

    Public Const TAMANHO_MIN_CAMPO As String = "TM_MIN_CAMPO"
    Public Const IN_EXIGE_ANEXO As String = "IN_EXIGE_ANEXO"
    Public Const IN_OBRIGATORIO As String = "IN_OBRIGATORIO"
    Public Const NM_CAMPO As String = "NM_CAMPO"
    Public Const DS_TIPOCALCULO As String = "DSTIPOCALCULO"

    Public Const CD_MENSAGEM_GERAL As String = "CD_MENSAGEM_GERAL"
    Public Const CD_MENSAGEM_ANIVERSARIO As String = "CD_MENSAGEM_ANIVERSARIO"

    ''' <summary>
    ''' Unlike the keys around them, these four values contain spaces and accented letters, so any
    ''' match against them depends on exact text, accents included.
    ''' </summary>
    Public Const MENSAGEM_GERAL As String = "Mensagem Funcionário Geral"
    Public Const MENSAGEM_ANIVERSARIO As String = "Mensagem Funcionário Aniversário"
    Public Const MENSAGEM_ESPECIFICA As String = "Mensagem Funcionário Específico"
    Public Const DATA_NASCIMENTO As String = "Data Nascimento"

    Public Const DSMENSAGEM As String = "DSMENSAGEM"
    Public Const DSMENSAGEM_TEXTO As String = "DSTEXTO"
    Public Const DTVALIDADE_MEM As String = "DTVALIDADE"
    Public Const CD_TEXTO As String = "CDTEXTO"
    Public Const CD_TIPO_CALCULO As String = "CDTIPOCALCULO"
    Public Const DS_DESCRICAO As String = "DS_DESCRICAO"
    Public Const PKID As String = "PKID"

    ''Campos Pessoa Contato
    Public Const UFCNH As String = "UFCNH"

    ''Campos Pessoa ORGAO DE CLASSE
    Public Const NR_REGISTROOC As String = "NrRegistroOC"
    Public Const DS_ORGAOEMISSOROC As String = "DsOrgaoEmissorOC"
    Public Const DT_EXPEDICAOOC As String = "DtExpedicaoOC"
    Public Const DT_VALIDADEOC As String = "DtValidadeOC"

    ''Campos Pessoa RACA COR
    Public Const CD_RACACOR As String = "cdRacaCor"

    ''Campos Deficientes
    Public Const CD_DEFICIENTE As String = "CdDeficiente"
    Public Const CD_TIPO_DEFICIENTE As String = "cdTipoDeficiencia"
    Public Const DS_OBSERVACAO_DEFICIENCIA As String = "DsObservacaoDeficiencia"

    ''Tipos Logradouro
    Public Const CD_TIPO_LOGRADOURO As String = "cd_TipoLogradouro"
    Public Const CD_NACIONALIDADE As String = "CdNacionalidade"

    ''Nivel de Ocorrencia
    Public Const CD_NIVEL As String = "cdNivel"
    Public Const DS_NIVEL As String = "dsNivel"
    Public Const CD_OCORRENCIA As String = "cdOcorrencia"

    Public Const CD_GRAUINSTRUCAO As String = "CD_GRAUINSTRUCAO"
    ''' <summary>
    ''' The name says FORMACAO but the value says INSTRUCAO; trace its use by the string
    ''' CD_CURSOINSTRUCAO.
    ''' </summary>
    Public Const CD_CURSOFORMACAO As String = "CD_CURSOINSTRUCAO"

    Public Const CPF_BLOQUEADO As String = "CPF_BLOQUEADO"

    Public Const EMP_FUNC As String = "EMP_FUNC"
    Public Const NM_EMP_FUNC As String = "NM_EMP_FUNC"
    Public Const CD_EMP_FUNC As String = "CD_EMP_FUNC"

    ''' <summary>
    ''' The triple S is in both the name and the value; the value is the key that must match.
    ''' </summary>
    Public Const POSSSUI_DADOS As String = "POSSSUI_DADOS"
    Public Const MENSAGEM As String = "MENSAGEM"

    Public Const ANOS As String = "ANOS"
    Public Const ANO As String = "ANO"
    Public Const CAMPO_MESES As String = "MESES"
    Public Const MES As String = "MES"
    Public Const CONTRATOS As String = "CONTRATOS"
    Public Const CONTRATOFUNC As String = "CONTRATO"

    Public Const ID_INSTANCIA As String = "ID_INSTANCIA"
    Public Const NM_ACTIVE_DIRECTORY As String = "NM_ACTIVE_DIRECTORY"

    ''' <summary>
    ''' ANSI kernel32 GetTempPathA: the caller passes a String already sized to at least
    ''' nBufferLength characters, the function fills it with the temp folder path and returns the
    ''' length written, or 0 on failure.
    ''' </summary>
    Public Declare Function GetTempPath Lib "kernel32" _
Alias "GetTempPathA" (ByVal nBufferLength As Integer, _
ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' Returns the folder part of a path, trailing backslash included, by cutting at the last
    ''' backslash. Example: C:\dir\a.txt has its last backslash at position 7, so the result is
    ''' C:\dir\. A path with no backslash, or an empty string, gives an empty string; forward
    ''' slashes aren't treated as separators.
    ''' </summary>
    Public Function BuscarDiretorioArquivo(parArquivo As String) As String

        Dim parDiretorio As Short

        ' parDiretorio is Short, so a backslash past position 32767 can't be stored and raises an
        ' overflow.
        parDiretorio = InStrRev(parArquivo, "\")

        If parDiretorio > 0 Then

            BuscarDiretorioArquivo = Left(parArquivo, parDiretorio)

        Else

            BuscarDiretorioArquivo = ""

        End If

    End Function

    ''' <summary>
    ''' Strips folder and extension: the loop finds the last backslash, Right keeps what follows,
    ''' then Left cuts at the first dot, not the last. Example: C:\dir\a.b.txt is 14 characters with
    ''' its last backslash at 7, leaving a.b.txt; its first dot is at 2, so the result is a. A name
    ''' with no dot is returned whole, one starting with a dot gives an empty string, and so does an
    ''' empty input.
    ''' </summary>
    Public Function BuscarNomeArquivoSemExtensao(parArquivo As String) As String

        Dim parIndex As Short
        Dim parDiretorio As Short
        Dim parRetorno As String

        parDiretorio = 0
        parRetorno = ""

        ' Scans every character and keeps the position of the last backslash, the same position
        ' InStrRev finds in BuscarDiretorioArquivo.
        For parIndex = 1 To Len(parArquivo)

            If Mid(parArquivo, parIndex, 1) = "\" Then
                parDiretorio = parIndex
            End If

        Next parIndex

        ' Length minus the backslash position keeps everything after it; with no backslash
        ' parDiretorio is 0 and the whole string is kept.
        parRetorno = Right(parArquivo, Len(parArquivo) - parDiretorio)

        ' The variable is reused here for the dot position; 0 means no dot.
        parDiretorio = InStr(parRetorno, ".")

        If parDiretorio <> 0 Then
            parRetorno = Left(parRetorno, parDiretorio - 1)
        End If

        BuscarNomeArquivoSemExtensao = parRetorno

    End Function

    ''' <summary>
    ''' Runs a statement against glbDatabaseGP through supCreateRecordset without asking for a
    ''' recordset back; when that call reports failure, LancaExcecaoSQL raises with the stored ODBC
    ''' message.
    ''' </summary>
    Public Sub ExecutaSQLBancoGP(parSQL As String)

        If Not supCreateRecordset(parSQL, 0, Nothing, glbDatabaseGP, TipoRecordset.TipoOptimistic, 0) Then
            LancaExcecaoSQL()
        End If

    End Sub

    ''' <summary>
    ''' Same as ExecutaSQLBancoGP, but against the company database the caller passes in.
    ''' </summary>
    Public Sub ExecutaSQLBancoEmpresa(parSQL As String, parDataBaseEmpresa As VBLibrary.DAODatabase)

        If Not supCreateRecordset(parSQL, 0, Nothing, parDataBaseEmpresa, TipoRecordset.TipoOptimistic, 0) Then
            LancaExcecaoSQL()
        End If

    End Sub

    ''' <summary>
    ''' Raises with the same fixed number used by the other raises in this code, so callers can tell
    ''' these errors apart only by Description.
    ''' </summary>
    Public Sub LancaExcecao(parDescricao As String)

        Err.Raise(-2147221504, , parDescricao)


    End Sub
    ''' <summary>
    ''' The message comes from the global glbMensagemErroODBC, so it carries whatever text that
    ''' global holds at the moment of the raise.
    ''' </summary>
    Public Sub LancaExcecaoSQL()

		Err.Raise(-2147221504, , glbMensagemErroODBC)


    End Sub

    Public Sub Log(ByVal mem As String)

        Dim ArqNome As String = ""

    End Sub

    ''' <summary>
    ''' Raises again with the caught error's number, source and description, letting an error
    ''' handler pass the error on to its own caller.
    ''' </summary>
    Public Sub RelancaExcecao(parErr As ErrObject)

        Err.Raise(parErr.Number, parErr.Source, parErr.Description)

    End Sub

    ''' <summary>
    ''' Copies the error's fields before calling supRollback: if parErr is the global Err object, an
    ''' On Error or Exit inside the called procedure can reset it, and the raise would then carry
    ''' the wrong values.
    ''' </summary>
    Public Sub RelancaExcecaoComRollBack(parErr As ErrObject)

        Dim parNumero As Integer
        Dim parFonte As String
        Dim parDescricao As String

        parNumero = parErr.Number
        parFonte = parErr.Source
        parDescricao = parErr.Description

        supRollback()

        Err.Raise(parNumero, parFonte, parDescricao)

    End Sub

	''' <summary>
	''' Builds a fresh clsGPLIB per call, points it at the given company database before calling
	''' MontaFaixa and returns that result, so nothing is kept between calls. parSemValor defaults
	''' to False and the last MontaFaixa argument is always an empty string.
	''' </summary>
	Public Function MontaFaixa_GPLIB(PcdEstruturaSalarial As Short, PGrupoFaixaSalarial As Short, PSequenciaFaixa As Short,
		  PinDescricao As Short, parDataBaseEmpresa As VBLibrary.DAODatabase, Optional parSemValor As Boolean = False) As String

		Dim parClsGPLIB As New clsGPLIB

		parClsGPLIB.DataBaseEmpresa = parDataBaseEmpresa
		MontaFaixa_GPLIB = parClsGPLIB.MontaFaixa(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa, PinDescricao, parSemValor, "")

	End Function


End Module
