' Stand-in for the maker's shared master look-up form behind gFrmMs_Get; this program only hands it
' the connection.
Imports System.Data.OracleClient

Public Class FrmMs_Get
    Inherits Form

    Public mcnnMate As OracleConnection
End Class
