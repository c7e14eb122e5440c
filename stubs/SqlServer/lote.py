"""T-SQL batches for the SQL Server stand-in (sqlserver.py): a batch is split into its statements
(with or without semicolons, as SQL Server reads them) and its control flow is run here —
DECLARE (table variables as temporary tables), SET @v, SELECT @v = ..., IF/ELSE, WHILE, BEGIN/END,
BEGIN TRY/CATCH (ERROR_NUMBER() and the like), RETURN, PRINT, RAISERROR, EXEC of dynamic SQL,
sp_executesql and the application locks (sp_getapplock, sp_releaseapplock), @@ROWCOUNT,
@@TRANCOUNT, @@ERROR. Every other statement is translated (traducao.py) with the variables' values
and run on PostgreSQL by the session.
"""
import re

import reescrita
import traducao

INICIOS = {'SELECT', 'INSERT', 'UPDATE', 'DELETE', 'MERGE', 'DECLARE', 'SET', 'IF', 'ELSE', 'BEGIN', 'END', 'PRINT',
           'EXEC', 'EXECUTE', 'RETURN', 'WHILE', 'CREATE', 'ALTER', 'DROP', 'TRUNCATE', 'WITH', 'RAISERROR', 'COMMIT',
           'ROLLBACK', 'USE', 'GRANT', 'BREAK', 'CONTINUE', 'SAVE'}
OBJETOS = {'TABLE', 'INDEX', 'VIEW', 'PROC', 'PROCEDURE', 'FUNCTION', 'TRIGGER', 'SCHEMA', 'DATABASE', 'SEQUENCE',
           'TYPE', 'SYNONYM', 'STATISTICS', 'USER', 'LOGIN', 'ROLE', 'COLUMN', 'CONSTRAINT'}
VERBOS = {'SELECT', 'INSERT', 'UPDATE', 'DELETE', 'MERGE'}
ATRIBUICOES = {'=', '+=', '-=', '*=', '/=', '%=', '|=', '&=', '^='}
FUNCOES_DE_ERRO = {'ERROR_NUMBER', 'ERROR_MESSAGE', 'ERROR_SEVERITY', 'ERROR_STATE', 'ERROR_LINE', 'ERROR_PROCEDURE'}


class Instrucao:
    """A statement: tokens [ini, fim) of the batch."""

    def __init__(self, ini, fim):
        self.ini, self.fim = ini, fim


class Bloco:
    def __init__(self, lista):
        self.lista = lista


class Se:
    """IF (or WHILE, with senao None): the condition's tokens [ini, fim)."""

    def __init__(self, ini, fim, entao, senao=None, repete=False):
        self.ini, self.fim, self.entao, self.senao, self.repete = ini, fim, entao, senao, repete


class Tente:
    def __init__(self, corpo, captura):
        self.corpo, self.captura = corpo, captura


class Retorno(Exception):
    pass


class Interrupcao(Exception):
    """BREAK (continua False) or CONTINUE in a WHILE."""

    def __init__(self, continua):
        super().__init__()
        self.continua = continua


class Analise:
    """The statements of a batch, as a tree."""

    def __init__(self, sql):
        self.sql = sql
        self.f = traducao.fichas(sql)
        self.lista = self.instrucoes(0, set())[0]

    def k(self, i):
        return self.f[i].chave if i < len(self.f) else ''

    def palavra_chave(self, i):
        """The token at i as a keyword ('' if it is a name, or follows a dot)."""
        if i >= len(self.f) or self.f[i].tipo != 'palavra' or (i and self.f[i - 1].texto == '.'):
            return ''
        return self.f[i].chave

    def instrucoes(self, i, fins):
        lista = []
        while i < len(self.f) and self.palavra_chave(i) not in fins:
            if self.k(i) == ';':
                i += 1
                continue
            no, i = self.instrucao(i)
            lista.append(no)
        return lista, i

    def espera(self, i, *chaves):
        for chave in chaves:
            if self.k(i) != chave:
                raise traducao.ErroSQL(102, "Incorrect syntax near '%s'." % (self.f[i].texto if i < len(self.f) else chave))
            i += 1
        return i

    def instrucao(self, i):
        k = self.palavra_chave(i)
        if k == 'BEGIN' and self.k(i + 1) == 'TRY':
            corpo, j = self.instrucoes(i + 2, {'END'})
            j = self.espera(j, 'END', 'TRY')
            while self.k(j) == ';':
                j += 1
            j = self.espera(j, 'BEGIN', 'CATCH')
            captura, j = self.instrucoes(j, {'END'})
            return Tente(Bloco(corpo), Bloco(captura)), self.espera(j, 'END', 'CATCH')
        if k == 'BEGIN' and self.k(i + 1) not in ('TRAN', 'TRANSACTION', 'DISTRIBUTED', 'DIALOG', 'CONVERSATION'):
            corpo, j = self.instrucoes(i + 1, {'END'})
            return Bloco(corpo), self.espera(j, 'END')
        if k in ('IF', 'WHILE'):
            j = self.fim(i + 1, 'IF')
            entao, m = self.instrucao(j)
            n = m
            while self.k(n) == ';':
                n += 1
            senao = None
            if k == 'IF' and self.palavra_chave(n) == 'ELSE':
                senao, m = self.instrucao(n + 1)
            return Se(i + 1, j, entao, senao, k == 'WHILE'), m
        j = self.fim(i + 1, k)
        return Instrucao(i, j), j

    def fim(self, j, verbo):
        """Where the statement (or IF's condition) that goes on at j ends: a semicolon, or the
        keyword that starts the next statement, outside parentheses and CASE."""
        nivel = caso = 0
        vistos = set()
        while j < len(self.f):
            texto = self.f[j].texto
            if texto == '(':
                nivel += 1
            elif texto == ')':
                nivel -= 1
                if nivel < 0:
                    return j
            elif nivel == 0:
                k = self.palavra_chave(j)
                if texto == ';':
                    return j
                if k == 'CASE':
                    caso += 1
                elif k == 'END' and caso:
                    caso -= 1
                elif k == 'ELSE' and caso:
                    pass
                elif k in INICIOS and not self.continua(verbo, j, vistos):
                    return j
                if verbo == 'WITH' and k in VERBOS:
                    verbo = k  # a common table expression's statement
                vistos.add(k)
            j += 1
        return j

    def continua(self, verbo, j, vistos):
        """Whether the keyword at j belongs to the statement of that verb."""
        k, anterior, proximo = self.palavra_chave(j), self.k(j - 1), self.k(j + 1)
        if k == 'WITH':
            return verbo != 'IF'  # a hint or option; a common table expression starts after a ';'
        if verbo == 'WITH' and k in VERBOS and not (vistos & VERBOS):
            return True
        if k == 'SELECT' and (anterior in ('UNION', 'ALL', 'EXCEPT', 'INTERSECT') or
                              (verbo == 'INSERT' and not vistos & {'VALUES', 'SELECT'}) or
                              (verbo in ('CREATE', 'ALTER') and anterior == 'AS')):
            return True
        if k in ('INSERT', 'UPDATE', 'DELETE') and anterior in ('THEN', 'ON'):
            return True
        if k == 'SET' and ((verbo == 'UPDATE' and 'SET' not in vistos) or anterior in ('UPDATE', 'DELETE') or verbo == 'ALTER'):
            return True
        if k == 'DROP' and verbo == 'ALTER' and proximo not in OBJETOS - {'COLUMN', 'CONSTRAINT'}:
            return True
        if k == 'ALTER' and verbo == 'ALTER' and proximo == 'COLUMN':
            return True
        if k == 'IF' and anterior in OBJETOS:
            return True
        if k in ('EXEC', 'EXECUTE') and verbo == 'INSERT' and not vistos & {'VALUES', 'SELECT'}:
            return True
        return False


class Interpretador:
    """Runs a batch for a session (sqlserver.Sessao): its results as TDS tokens."""

    def __init__(self, sessao, parametros, rpc=False):
        self.sessao = sessao
        self.variaveis = dict(parametros or {})
        self.rpc = rpc
        self.resultados = []  # (tokens, status, count, command)
        self.linhas = 0
        self.erro = None  # (number, message) in a CATCH block
        self.ultimo_erro = 0
        self.tabelas = {}  # table variable -> temporary table

    # --- running
    def executar(self, sql):
        """The batch's results: (tokens, error, row count, command) for each statement run; an
        error that no TRY catches ends the batch."""
        try:
            self.rodar_lote(sql)
        except traducao.ErroSQL as e:
            self.resultados.append((self.sessao.erro_tokens(e.numero, str(e)), True, None, 0))
        finally:
            self.descartar_tabelas()
        return self.resultados

    def rodar_lote(self, sql):
        self.analise = Analise(sql)
        try:
            self.bloco(Bloco(self.analise.lista))
        except Retorno:
            pass

    def aninhado(self, sql, parametros):
        """Dynamic SQL (EXEC, sp_executesql): a batch of its own, results with this one's."""
        filho = Interpretador(self.sessao, parametros)
        filho.resultados = self.resultados
        try:
            filho.rodar_lote(sql)
        finally:
            filho.descartar_tabelas()
        self.linhas = filho.linhas

    def descartar_tabelas(self):
        for temporaria in self.tabelas.values():
            self.sessao.descartar('DROP TABLE IF EXISTS %s' % temporaria)
        self.tabelas = {}

    def bloco(self, no):
        if isinstance(no, Bloco):
            for filho in no.lista:
                self.bloco(filho)
        elif isinstance(no, Se) and not no.repete and no.senao is None and isinstance(no.entao, Instrucao) and \
                traducao.SE_EXISTE_APAGA.match(self.texto(no.ini - 1, no.entao.fim)):
            self.rodar(self.texto(no.ini - 1, no.entao.fim))  # as NHibernate drops: DROP ... IF EXISTS
        elif isinstance(no, Se):
            while True:
                if self.condicao(no.ini, no.fim):
                    if not no.repete:
                        self.bloco(no.entao)
                        return
                    try:
                        self.bloco(no.entao)
                    except Interrupcao as i:
                        if not i.continua:
                            return
                    continue
                if no.senao is not None:
                    self.bloco(no.senao)
                return
        elif isinstance(no, Tente):
            try:
                self.bloco(no.corpo)
            except traducao.ErroSQL as e:
                anterior, self.erro = self.erro, (e.numero, str(e))
                try:
                    self.bloco(no.captura)
                finally:
                    self.erro = anterior
        else:
            self.instrucao(no.ini, no.fim)

    def instrucao(self, ini, fim):
        a = self.analise
        k = a.palavra_chave(ini)
        if k == 'DECLARE':
            return self.declarar(ini + 1, fim)
        if k == 'SET' and a.f[ini + 1].texto.startswith('@') and not a.f[ini + 1].texto.startswith('@@') \
                and a.k(ini + 2) in ATRIBUICOES:
            return self.atribuir(a.f[ini + 1].texto, a.k(ini + 2), self.valor(ini + 3, fim))
        if k == 'SELECT' and self.select_atribui(ini, fim):
            return None
        if k in ('EXEC', 'EXECUTE'):
            return self.exec(ini + 1, fim)
        if k == 'PRINT':
            return None
        if k == 'RETURN':
            raise Retorno()
        if k in ('BREAK', 'CONTINUE'):
            raise Interrupcao(k == 'CONTINUE')
        if k == 'RAISERROR':
            return self.raiserror(ini + 1, fim)
        return self.rodar(self.texto(ini, fim))

    def rodar(self, texto):
        """Translates and runs one statement, keeping its results and its row count."""
        if not texto.strip():
            return
        try:
            comando = traducao.traduzir_instrucao(texto, self.variaveis, self.sessao.banco)
            tokens, contagem, verbo = self.sessao.executar(comando)
        except traducao.ErroSQL as e:
            self.ultimo_erro = e.numero
            self.sessao.registrar_erro(e.numero, str(e), texto)
            raise
        self.linhas = contagem or 0
        self.ultimo_erro = 0
        self.resultados.append((tokens, False, contagem, verbo))

    # --- text of a statement
    def texto(self, ini, fim):
        """The statement's text with @@ functions, error functions and table variables replaced."""
        a = self.analise
        partes, pos = [], a.f[ini].ini if ini < fim else 0
        i = ini
        while i < fim:
            f = a.f[i]
            troca = None
            chave = f.chave
            if chave.startswith('@@'):
                troca = self.global_(chave)
            elif f.tipo == 'palavra' and f.texto.lower() in self.tabelas:
                troca = self.tabelas[f.texto.lower()]
            elif chave in FUNCOES_DE_ERRO and a.k(i + 1) == '(' and a.k(i + 2) == ')':
                troca = self.funcao_de_erro(chave)
                partes.append(a.sql[pos:f.ini])
                partes.append(troca)
                pos = a.f[i + 2].fim
                i += 3
                continue
            if troca is not None:
                partes.append(a.sql[pos:f.ini])
                partes.append(troca)
                pos = f.fim
            i += 1
        partes.append(a.sql[pos:a.f[fim - 1].fim] if ini < fim else '')
        return ''.join(partes).strip()

    def global_(self, chave):
        if chave == '@@ROWCOUNT':
            return str(self.linhas)
        if chave == '@@TRANCOUNT':
            return str(self.sessao.nivel)
        if chave == '@@ERROR':
            return str(self.ultimo_erro)
        if chave == '@@SPID':
            return 'pg_backend_pid()'
        if chave == '@@IDENTITY':
            return 'SCOPE_IDENTITY()'
        if chave == '@@SERVERNAME':
            return "'SQLSTANDIN'"
        if chave == '@@VERSION':
            return "'Microsoft SQL Server (stand-in on PostgreSQL)'"
        raise traducao.ErroSQL(137, 'Must declare the scalar variable "%s".' % chave)

    def funcao_de_erro(self, chave):
        if self.erro is None:
            return 'NULL'
        numero, mensagem = self.erro
        return {'ERROR_NUMBER': str(numero), 'ERROR_MESSAGE': "N'%s'" % mensagem.replace("'", "''"),
                'ERROR_SEVERITY': '16', 'ERROR_STATE': '1', 'ERROR_LINE': '1'}.get(chave, 'NULL')

    # --- values
    def valor(self, ini, fim):
        """The value of the expression in tokens [ini, fim)."""
        return self.avaliar(self.texto(ini, fim))

    def avaliar(self, expressao):
        comando = traducao.traduzir_instrucao('SELECT ' + expressao, self.variaveis, self.sessao.banco)
        linhas = self.sessao.consultar(comando.sql)
        return linhas[0][0] if linhas else None

    def condicao(self, ini, fim):
        return self.avaliar('CASE WHEN %s THEN 1 ELSE 0 END' % self.texto(ini, fim)) == 1

    def atribuir(self, nome, operador, valor):
        nome = nome.lstrip('@').lower()
        if nome not in self.variaveis:
            raise traducao.ErroSQL(137, 'Must declare the scalar variable "@%s".' % nome)
        if operador != '=':
            atual = self.variaveis[nome]
            if atual is None or valor is None:
                valor = None
            elif operador == '+=':
                valor = (str(atual) + str(valor)) if isinstance(atual, str) or isinstance(valor, str) else atual + valor
            else:
                valor = {'-=': lambda a, b: a - b, '*=': lambda a, b: a * b, '/=': lambda a, b: a / b,
                         '%=': lambda a, b: a % b, '|=': lambda a, b: a | b, '&=': lambda a, b: a & b,
                         '^=': lambda a, b: a ^ b}[operador](atual, valor)
        self.variaveis[nome] = valor

    def declarar(self, ini, fim):
        """DECLARE @a type [= value], ...; DECLARE @t TABLE (...) as a temporary table."""
        a = self.analise
        i = ini
        while i < fim:
            nome = a.f[i].texto
            if a.k(i + 1) == 'AS':
                i += 1
            if a.k(i + 1) == 'TABLE':
                abre = i + 2
                fecha = reescrita.fechamento(a.f, abre)
                temporaria = 'tv_%s' % nome.lstrip('@').lower()
                comando = traducao.traduzir_instrucao('CREATE TABLE %s %s' % (temporaria, a.sql[a.f[abre].ini:a.f[fecha].fim]),
                                                      self.variaveis, self.sessao.banco)
                self.sessao.descartar('DROP TABLE IF EXISTS %s' % temporaria)
                self.sessao.consultar(re.sub(r'^CREATE TABLE', 'CREATE TEMP TABLE', comando.sql), resultado=False)
                self.tabelas[nome.lower()] = temporaria
                i = fecha + 1
            else:
                fim_item = self.proxima_virgula(i + 1, fim)
                igual = next((j for j in range(i + 1, fim_item) if a.k(j) == '='), None)
                self.variaveis[nome.lstrip('@').lower()] = self.valor(igual + 1, fim_item) if igual else None
                i = fim_item
            if i < fim and a.k(i) == ',':
                i += 1

    def proxima_virgula(self, i, fim):
        a = self.analise
        nivel = 0
        while i < fim:
            nivel += 1 if a.k(i) == '(' else -1 if a.k(i) == ')' else 0
            if nivel == 0 and a.k(i) == ',':
                return i
            i += 1
        return fim

    def select_atribui(self, ini, fim):
        """SELECT @a = x, @b += y [FROM ...]: each row of the query assigns in turn. False when the
        SELECT assigns nothing."""
        a = self.analise
        i = ini + 1
        if a.palavra_chave(i) == 'TOP':
            i += 2
        if not (a.f[i].texto.startswith('@') and not a.f[i].texto.startswith('@@') and a.k(i + 1) in ATRIBUICOES):
            return False
        alvos, expressoes = [], []
        de = fim
        while i < fim:
            fim_item = self.proxima_virgula(i, fim)
            de_item = next((j for j in range(i, fim_item) if a.palavra_chave(j) in ('FROM', 'WHERE', 'GROUP', 'ORDER')
                            and self.nivel(i, j) == 0), None)
            if de_item is not None:
                fim_item, de = de_item, de_item
            alvos.append((a.f[i].texto, a.k(i + 1)))
            expressoes.append(self.texto(i + 2, fim_item))
            if de_item is not None:
                break
            i = fim_item + 1
        consulta = 'SELECT %s%s %s' % (self.texto(ini + 1, ini + 3) + ' ' if a.palavra_chave(ini + 1) == 'TOP' else '',
                                       ', '.join(expressoes), self.texto(de, fim) if de < fim else '')
        comando = traducao.traduzir_instrucao(consulta, self.variaveis, self.sessao.banco)
        linhas = self.sessao.consultar(comando.sql)
        for linha in linhas:
            for (nome, operador), valor in zip(alvos, linha):
                self.atribuir(nome, operador, valor)
        self.linhas = len(linhas)
        return True

    def nivel(self, i, j):
        a = self.analise
        return sum(1 if a.k(x) == '(' else -1 if a.k(x) == ')' else 0 for x in range(i, j))

    # --- EXEC and procedures
    def argumentos(self, i, fim):
        """EXEC's arguments: (name or None, value) each."""
        a = self.analise
        lista = []
        while i < fim:
            fim_item = self.proxima_virgula(i, fim)
            nome = None
            if a.f[i].texto.startswith('@') and a.k(i + 1) == '=':
                nome, i = a.f[i].texto.lstrip('@').lower(), i + 2
            if a.palavra_chave(fim_item - 1) in ('OUTPUT', 'OUT'):
                fim_item2 = fim_item - 1
            else:
                fim_item2 = fim_item
            lista.append((nome, self.valor(i, fim_item2)))
            i = fim_item + 1
        return lista

    def exec(self, ini, fim):
        a = self.analise
        if a.k(ini) == '(':  # EXEC (N'...' + ...): dynamic SQL
            fecha = reescrita.fechamento(a.f, ini)
            sql = self.valor(ini + 1, fecha)
            return self.aninhado(sql or '', {})
        retorno = None
        if a.f[ini].texto.startswith('@') and a.k(ini + 1) == '=':
            retorno, ini = a.f[ini].texto, ini + 2
        fim_nome = ini + 1
        while fim_nome + 1 < fim and a.k(fim_nome) == '.':
            fim_nome += 2
        procedimento = a.f[fim_nome - 1].nome.lower()
        argumentos = self.argumentos(fim_nome, fim)
        status = self.procedimento(procedimento, argumentos)
        if retorno is not None:
            self.atribuir(retorno, '=', status)

    def procedimento(self, nome, argumentos):
        """Runs a system procedure; its return status."""
        if nome == 'sp_executesql':
            sql = argumentos[0][1] if argumentos else ''
            declaracao = argumentos[1][1] if len(argumentos) > 1 else None
            nomes = traducao.nomes_declarados(declaracao)
            valores = {(n or nomes[i]).lower(): v for i, (n, v) in enumerate(argumentos[2:])}
            self.aninhado(sql or '', valores)
            return 0
        por_nome = {n: v for n, v in argumentos if n}
        if nome == 'sp_getapplock':
            return self.sessao.trava(por_nome.get('resource'), por_nome.get('lockmode') or 'Exclusive',
                                     por_nome.get('lockowner') or 'Transaction', por_nome.get('locktimeout'))
        if nome == 'sp_releaseapplock':
            return self.sessao.destrava(por_nome.get('resource'), por_nome.get('lockowner') or 'Transaction')
        raise traducao.ErroSQL(2812, "Could not find stored procedure '%s'." % nome)

    def raiserror(self, ini, fim):
        a = self.analise
        if a.k(ini) == '(':
            fim = reescrita.fechamento(a.f, ini)
            ini += 1
        valores = [v for _, v in self.argumentos(ini, fim)]
        mensagem = str(valores[0]) if valores else ''
        severidade = int(valores[1]) if len(valores) > 1 and valores[1] is not None else 16
        if severidade > 10:
            raise traducao.ErroSQL(50000, mensagem)

