''' <summary>
''' Designer half declares controls WithEvents, so handlers here can attach with Handles clauses.
''' </summary>
Public Class frmStoredP

End Class
