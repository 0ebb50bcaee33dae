' Parses an R20 fixture text file into a name, channel count, head type, pan and tilt maxima and a
' list of attributes. LoadR20 reads the file line by line, splits each line into items with
' EnclosedString and dispatches on the first space-delimited word. A DMX line hands the same open
' reader to R20AttributeCollection, which consumes attribute lines up to END and builds one
' R20Attribute per line. The outer loop then resumes with the line after END.
Imports System.ComponentModel
Imports System.IO

Friend Class R20Fixture

    Private _Attributes As R20AttributeCollection
    Private _File As FileInfo
    Private _Name As String
    Private _Channels As Integer
    Private _Type As String
    Private _PanMax As Integer
    Private _TiltMax As Integer

    Public Sub New()
        _Attributes = New R20AttributeCollection(Me)
    End Sub

    Public Property R20File() As FileInfo
        Get
            Return _File
        End Get
        Set(ByVal Value As FileInfo)
            _File = Value

        End Set
    End Property

    Public Function LoadR20(ByVal FileName As FileInfo) As Boolean

        _File = FileName
        Return LoadR20()

    End Function

    ''' <summary>
    ''' Reads only when the file exists and its extension is ".r20" in any letter case; otherwise
    ''' every field keeps its earlier value and False is returned.
    ''' </summary>
    Public Function LoadR20() As Boolean

        If R20File.Exists And LCase(R20File.Extension) = ".r20" Then

            Using reader As New StreamReader(New FileStream(R20File.FullName, FileMode.Open, FileAccess.Read))
                Dim A As String = ""

                'Search for Fixture Name
                A = reader.ReadLine
                Dim C() As String = Weltezo.Personality.PersonalityHelper.EnclosedString(A)
                ' The first line may supply the name; a later DEVICE line replaces it.
                If Not C Is Nothing AndAlso C.Length > 1 Then _Name = C(1)

                'Find top of file
                Do Until Mid(A, 1, 1) <> " " Or Mid(A, 1, 1) <> ";" And A <> ""
                    A = reader.ReadLine
                Loop

                ' The first line read above is also dispatched, not only the lines after it.
                Do While Not A Is Nothing
                    C = Weltezo.Personality.PersonalityHelper.EnclosedString(A)

                    ' The command is the text before the first space, so an indented line gives an
                    ' empty command and falls to Case Else.
                    Dim CommandName As String = A.Split(" ")(0)
                    Select Case CommandName

                        Case "DEVICE"
                            _Name = C(1)
                            A = ""

                        Case "TYPE"
                            ' The third enclosed item is converted to an Integer for the channel
                            ' count.
                            _Channels = C(2)
                            A = ""

                        Case "MIRROR"
                            ' Code 1 means mirror, 2 means moving head, and any other value means
                            ' fixed.
                            Select Case C(1)
                                Case "1"
                                    _Type = "Mirror"
                                Case "2"
                                    _Type = "Head"
                                Case Else
                                    _Type = "Fixed"
                            End Select

                            ' Pan and tilt maxima change only when at least four items are
                            ' present; Val turns non-numeric text into 0.
                            If C.Length >= 4 Then
                                _PanMax = Val(C(2))
                                _TiltMax = Val(C(3))
                            End If

                            A = ""

                        Case "DEVICEADDRESS"
                            A = ""

                        Case "DMX"
                            'Start of the attribute table 
                            _Attributes = New R20AttributeCollection(Me, reader)
                            A = ""


                        Case "MACRO"
                            A = ""

                        Case "PFTABLE"
                            A = ""

                        Case Else
                            A = ""

                    End Select

                    A = reader.ReadLine

                Loop

            End Using

            ' True means the file was read, not that any particular command was found.
            Return True
        End If

        Return False
    End Function

    Public ReadOnly Property Attributes() As R20AttributeCollection
        Get
            Return _Attributes
        End Get
    End Property

End Class


''' <summary>
''' BindingList raises list-change notifications, so the attributes can be bound to UI controls.
''' </summary>
Friend Class R20AttributeCollection
    Inherits BindingList(Of R20Attribute)

    Private _Parent As Object

    Public Sub New(ByVal You As Object)
        MyBase.New()
        _Parent = You
    End Sub

    ''' <summary>
    ''' Reading starts at the line after the DMX command and shares the caller's reader position.
    ''' </summary>
    Public Sub New(ByVal You As Object, ByVal R20Text As StreamReader)

        MyBase.New()
        _Parent = You

        Dim A As String = R20Text.ReadLine

        ' The table ends with a line that trims to "END", which is consumed and not added, or with
        ' the file.
        Do While A IsNot Nothing AndAlso A.Trim <> "END"

            ' Every line becomes an attribute, even one too short to parse, which keeps its
            ' defaults.
            Dim Attr As New R20Attribute(_Parent, A)
            Me.Add(Attr)

            A = R20Text.ReadLine

        Loop

    End Sub

End Class


Friend Class R20Attribute

    Private _Name As String
    Private _ChannelOffset As Integer
    Private _Page As Integer
    Private _Bank As Integer
    Private _Wheel As Integer
    Private _ChannelType As String
    Private _AttributeType As String
    Private _Locate As Double
    Private _Highlight As Double
    Private _Lowlight As Double
    Private _Parent As R20Fixture

    ''' <summary>
    ''' Defaults are page, bank and wheel 1, channel type "I" and attribute type "0"; the parsing
    ''' constructor starts from the same values.
    ''' </summary>
    Public Sub New(ByVal You As R20Fixture)

        _Name = ""
        _ChannelOffset = 0
        _Page = 1
        _Bank = 1
        _Wheel = 1
        _ChannelType = "I"
        _AttributeType = "0"
        _Locate = 0
        _Highlight = 0
        _Lowlight = 0
        _Parent = You

    End Sub

    Public Sub New(ByVal You As R20Fixture, ByVal AttributeString As String)

        _Name = ""
        _ChannelOffset = 0
        _Page = 1
        _Bank = 1
        _Wheel = 1
        _ChannelType = "I"
        _AttributeType = "0"
        _Locate = 0
        _Highlight = 0
        _Lowlight = 0
        _Parent = You

        Dim Attrib() As String = Weltezo.Personality.PersonalityHelper.EnclosedString(AttributeString)
        ' At least 12 items are needed, since fields up to index 11 are read; shorter lines keep
        ' the defaults.
        If Not Attrib Is Nothing AndAlso Attrib.Length > 11 Then


            ' Item 0 holds the combined page and bank number, 1 the wheel code, 2 the channel
            ' type, 3 the offset, 6 the attribute type, 8 the name, and 9 to 11 the levels.
            _Name = Attrib(8)
            _AttributeType = Attrib(6)
            _ChannelType = Attrib(2)
            _ChannelOffset = Val(Attrib(3))
            ' Levels on a 0 to 255 scale become percentages, e.g. 128 gives about 50.2 and 255
            ' gives 100.
            _Locate = (Val(Attrib(9)) / 255) * 100
            _Highlight = (Val(Attrib(10)) / 255) * 100
            _Lowlight = (Val(Attrib(11)) / 255) * 100

            ' Ten banks fit on each page, e.g. 10 gives page 1, 11 gives page 2 and 14 gives page
            ' 2.
            _Page = (Val(Attrib(0)) - 1) \ 10 + 1
            ' Wheel 2 is set only when the code is exactly 61; any other value gives wheel 1.
            _Wheel = IIf(Val(Attrib(1)) = 61, 2, 1)

            ' Each page is rebased, e.g. 14 gives bank 4 and 21 gives bank 1.
            _Bank = Val(Attrib(0)) - 10 * (_Page - 1)

        End If

    End Sub

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property ChannelOffset() As Integer
        Get
            Return _ChannelOffset
        End Get
        Set(ByVal Value As Integer)
            _ChannelOffset = Value
        End Set
    End Property

    Public Property Page() As Integer
        Get
            Return _Page
        End Get
        Set(ByVal Value As Integer)
            _Page = Value
        End Set
    End Property

    Public Property Bank() As Integer
        Get
            Return _Bank
        End Get
        Set(ByVal Value As Integer)
            _Bank = Value
        End Set
    End Property

    Public Property Wheel() As Integer
        Get
            Return _Wheel
        End Get
        Set(ByVal Value As Integer)
            _Wheel = Value
        End Set
    End Property

    Public Property ChannelType() As String
        Get
            Return _ChannelType
        End Get
        Set(ByVal Value As String)
            _ChannelType = Value
        End Set
    End Property

    Public Property AttributeType() As String
        Get
            Return _AttributeType
        End Get
        Set(ByVal Value As String)
            _AttributeType = Value
        End Set
    End Property

    ''' <summary>
    ''' The parsing constructor stores this as a percentage, not as the raw 0 to 255 value.
    ''' </summary>
    Public Property Locate() As Double
        Get
            Return _Locate
        End Get
        Set(ByVal Value As Double)
            _Locate = Value
        End Set
    End Property

    Public Property Highlight() As Double
        Get
            Return _Highlight
        End Get
        Set(ByVal Value As Double)
            _Highlight = Value
        End Set
    End Property

    Public Property Lowlight() As Double
        Get
            Return _Lowlight
        End Get
        Set(ByVal Value As Double)
            _Lowlight = Value
        End Set
    End Property

End Class
