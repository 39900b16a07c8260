' Stand-in for the maker's product search form frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET. The program only
' hands it the connection and the common object; it never shows it.
Imports System.Data.OracleClient

Namespace frmMT2_SYOHN_GET

    Public Class mFrmMT2_SYOHN_GET
        Inherits Form

        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
    End Class

End Namespace
