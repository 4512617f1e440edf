' Stand-in for DAO.DBEngine, a Windows COM class: UpgradeSupport.vb creates one and nothing
' calls it, so a plain class serves.
Namespace Global.DAO
    Public Class DBEngine
    End Class
End Namespace
