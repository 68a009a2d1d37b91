''' <summary>
''' Shared DAO engine instance through which Form1 opens its databases.
''' </summary>
Module UpgradeSupport
    Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngineClass
End Module
