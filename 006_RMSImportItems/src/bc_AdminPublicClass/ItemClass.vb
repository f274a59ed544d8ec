Option Explicit On

Imports System.Data.SqlClient

Namespace bc_AdminPublicClass

End Namespace
