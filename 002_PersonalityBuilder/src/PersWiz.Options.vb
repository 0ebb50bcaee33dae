Option Strict On
Option Explicit On

Imports Weltezo.Personality
Imports Weltezo.Personality.Rules


Partial Public Class PersWiz
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region


End Class
