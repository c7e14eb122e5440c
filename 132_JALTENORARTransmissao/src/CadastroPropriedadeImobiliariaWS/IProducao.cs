namespace JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS
{
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.ServiceModel;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [DebuggerStepThrough()]
    [GeneratedCode("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [MessageContractAttribute(WrapperName = "listar", WrapperNamespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", IsWrapped = true)]
    public class listar1
    {

        [MessageBodyMemberAttribute(Namespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", Order = 0)]
        [XmlElementAttribute(Form = XmlSchemaForm.Unqualified, IsNullable = true)]
        public System.Nullable<int> codigoUg;

        [MessageBodyMemberAttribute(Namespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", Order = 1)]
        [XmlElementAttribute(Form = XmlSchemaForm.Unqualified)]
        public string chaveToken;

        [MessageBodyMemberAttribute(Namespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", Order = 2)]
        [XmlElementAttribute(Form = XmlSchemaForm.Unqualified)]
        public int competencia;

        [MessageBodyMemberAttribute(Namespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", Order = 3)]
        [XmlElementAttribute(Form = XmlSchemaForm.Unqualified)]
        public int PAGINA;

        [MessageBodyMemberAttribute(Namespace = "http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", Order = 4)]
        [XmlElementAttribute("filtros", Form = XmlSchemaForm.Unqualified)]
        public item[] filtros;

        public listar1()
        {
        }

        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros)
        {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }

    [DebuggerStepThrough()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class CadastroPropriedadeImobiliaria1Client : System.ServiceModel.ClientBase<CadastroPropriedadeImobiliaria1>, CadastroPropriedadeImobiliaria1
    {

        public CadastroPropriedadeImobiliaria1Client()
        {
        }

        public CadastroPropriedadeImobiliaria1Client(string endpointConfigurationName)
            : base(endpointConfigurationName)
        {
        }

        public CadastroPropriedadeImobiliaria1Client(string endpointConfigurationName, string remoteAddress)
            : base(endpointConfigurationName, remoteAddress)
        {
        }

        public CadastroPropriedadeImobiliaria1Client(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress)
            : base(endpointConfigurationName, remoteAddress)
        {
        }

        public CadastroPropriedadeImobiliaria1Client(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress)
            : base(binding, remoteAddress)
        {
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        enviarResponse1 CadastroPropriedadeImobiliaria1.enviar(enviar1 request)
        {
            return base.Channel.enviar(request);
        }

        public responseTCEWS enviar(
            string chaveToken,
            int competencia,
            cadastroPropriedadeImobiliaria[] cadastroPropriedadeImobiliaria)
        {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroPropriedadeImobiliaria = cadastroPropriedadeImobiliaria;
            enviarResponse1 retVal = ((CadastroPropriedadeImobiliaria1)(this)).enviar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<enviarResponse1> CadastroPropriedadeImobiliaria1.enviarAsync(enviar1 request)
        {
            return base.Channel.enviarAsync(request);
        }

        public System.Threading.Tasks.Task<enviarResponse1> enviarAsync(string chaveToken, int competencia, cadastroPropriedadeImobiliaria[] cadastroPropriedadeImobiliaria)
        {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroPropriedadeImobiliaria = cadastroPropriedadeImobiliaria;
            return ((CadastroPropriedadeImobiliaria1)(this)).enviarAsync(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        listarResponse1 CadastroPropriedadeImobiliaria1.listar(listar1 request)
        {
            return base.Channel.listar(request);
        }

        public responseTCEWS listar(
            System.Nullable<int> codigoUg,
            string chaveToken,
            int competencia,
            int PAGINA,
            item[] filtros)
        {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            listarResponse1 retVal = ((CadastroPropriedadeImobiliaria1)(this)).listar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<listarResponse1> CadastroPropriedadeImobiliaria1.listarAsync(listar1 request)
        {
            return base.Channel.listarAsync(request);
        }

        public System.Threading.Tasks.Task<listarResponse1> listarAsync(
            System.Nullable<int> codigoUg,
            string chaveToken,
            int competencia,
            int PAGINA,
            item[] filtros)
        {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((CadastroPropriedadeImobiliaria1)(this)).listarAsync(inValue);
        }
    }
}
