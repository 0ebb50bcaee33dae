''' <summary>
''' Dialog form that exposes source-control settings as properties mapped straight onto its input
''' controls. Each property stores nothing itself: setting one fills the matching checkbox or
''' textbox, and reading one returns what that control currently holds.
''' </summary>
Public Class SourceSafeProperties
    Inherits System.Windows.Forms.Form

    Private _SetControl As String

    ''' <summary>
    ''' InitializeComponent must run first, because every property reads or writes a control it
    ''' creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Public Properties"
    ''' <summary>
    ''' Wraps the checkbox's Checked state, so a change the user makes shows up on the next read.
    ''' </summary>
    Public Property SourceControlEnabled() As Boolean
        Get

            Return EnableChk.Checked
        End Get
        Set(ByVal value As Boolean)

            EnableChk.Checked = value
        End Set
    End Property

    Public Property DatabaseName() As String
        Get

            Return DatabaseTxt.Text
        End Get
        Set(ByVal value As String)

            DatabaseTxt.Text = value
        End Set
    End Property

    Public Property UserName() As String
        Get

            Return UserTxt.Text
        End Get
        Set(ByVal value As String)

            UserTxt.Text = value
        End Set
    End Property

    Public Property Password() As String
        Get

            Return PasswordTxt.Text
        End Get
        Set(ByVal value As String)

            PasswordTxt.Text = value
        End Set
    End Property

    Public Property ProjectName() As String
        Get

            Return ProjectNameTxt.Text
        End Get
        Set(ByVal value As String)

            ProjectNameTxt.Text = value
        End Set
    End Property

    Public Property ProjectPath() As String
        Get

            Return ProjectPathTxt.Text
        End Get
        Set(ByVal value As String)

            ProjectPathTxt.Text = value
        End Set
    End Property

#End Region

End Class
