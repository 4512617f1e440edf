' Provides one shared DAO database engine object for program-wide use.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DAO
Module UpgradeSupport
    Public DAODBEngine_definst As New DAO.DBEngine
End Module
