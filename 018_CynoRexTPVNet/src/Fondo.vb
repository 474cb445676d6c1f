' Declares an empty DevExpress user control with no members of its own.
Imports DevExpress.XtraEditors

Public Class Fondo
    Inherits XtraUserControl

End Class
