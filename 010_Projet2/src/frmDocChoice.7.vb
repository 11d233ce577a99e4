Imports Projet2Library

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

End Class
