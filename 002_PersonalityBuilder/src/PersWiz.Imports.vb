#Region " Imports "

Imports Weltezo.General.ExceptionHandling

Imports Weltezo.Personality
Imports Weltezo.Personality.Builder

#End Region

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region


End Class
