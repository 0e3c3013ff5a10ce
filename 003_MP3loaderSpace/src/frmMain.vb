Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind; reassigning this field moves those handlers.
    ''' </summary>
    Friend WithEvents ftvLocal As FolderTreeView


End Class
