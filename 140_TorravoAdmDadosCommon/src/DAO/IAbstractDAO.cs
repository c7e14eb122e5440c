/*
 * Contract for data-access objects over model M: loading a list with an optional filter, holding
 * connection settings and connections, raising an event, and being disposable.
 */
using System;
using System.Collections.Generic;


namespace Torravo.AdmDados.Common.DAO
{
    public interface IAbstractDAO<M> : IDisposable
    {
        List<M> Open(object parameters = null);

        ConnectionDatabase Connection { get; set; }
        List<Domain.ConfigConnection> ListConfigConnection { get; set; }
        List<ConnectionDatabase> ListConnection { get; set; }

        event EventAddList AddingList;
    }
}
