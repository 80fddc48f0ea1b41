Imports System.Data.SqlClient
Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

End Class
