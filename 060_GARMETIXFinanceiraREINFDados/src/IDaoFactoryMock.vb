' Exposes only the taxpayer DAO, for supplying a substitute implementation.
Option Strict Off

Public Interface IDaoFactoryMock
    ReadOnly Property ContribuinteReinfDao As IContribuinteReinfDAO
End Interface
