Imports System.ComponentModel
Imports System.IO
Imports Weltezo.Personality
Imports Weltezo.Personality.Converters

''' <summary>
''' Reads and writes the R20 text form of one mode of a personality, as R20Fixture reads it:
''' keywords in column 1, pieces as PersonalityHelper.EnclosedString splits them, and a DMX
''' table of one line a channel up to END. The Pearl bank, wheel, channel type and attribute
''' code of each attribute live in Mapping, at the attribute's WheelConverter.D4WheelIndex.
''' </summary>
Public Class R20Cls

    Public Event LoadError(ByVal Title As String, ByVal Description As String)
    Public Event R20WriteInfo(ByVal Title As String, ByVal Description As String, ByVal Line As Integer)

    ''' <summary>
    ''' The wheel piece of a table line: the readers take 61 as wheel B and any other number as
    ''' wheel A.
    ''' </summary>
    Private Const WheelA As String = "60"
    Private Const WheelB As String = "61"

    Private _Mapping As PearlMappingCls
    ' The mode and sub-mode whose visualiser copy the next Save writes, after a Save returned 4.
    Private _VisMode As Mode
    Private _VisSubMode As Integer

    Public Sub New()

    End Sub

    Public Property Mapping() As PearlMappingCls
        Get
            Return _Mapping
        End Get
        Set(ByVal Value As PearlMappingCls)
            _Mapping = Value
        End Set
    End Property

#Region " Load "

    ''' <summary>
    ''' Reads an R20 file into a new fixture of one mode, and Mapping into a new mapping. A line
    ''' that can not be read raises LoadError and is left out. The fixture's FileName stays empty.
    ''' </summary>
    Public Function Load(ByVal File As FileInfo) As Fixture

        Dim Fix As New Fixture
        Dim FixMode As New Mode(Fix)

        _Mapping = New PearlMappingCls
        For Index = 0 To _Mapping.Length - 1
            _Mapping(Index) = New PearlMappingCls.PearlAttrBank
            _Mapping(Index).Channel = PearlMappingCls.PearlAttrBank.PearlChannelType.LTP
            _Mapping(Index).Attribute = PearlMappingCls.PearlAttrBank.PearlAttributesType.Uncategorized
        Next

        Using Reader As New StreamReader(File.FullName)

            Dim LineNo As Integer = 1
            Dim Line As String = Reader.ReadLine
            Dim C() As String = PersonalityHelper.EnclosedString(Line)
            ' The first line may carry the name in its second piece; a DEVICE line replaces it.
            If C IsNot Nothing AndAlso C.Length > 1 Then Fix.Name = C(1)

            Do While Line IsNot Nothing
                C = PersonalityHelper.EnclosedString(Line)
                Select Case Line.Split(" "c)(0)

                    Case "DEVICE"
                        If C.Length > 1 Then
                            Fix.Name = C(1)
                            FixMode.PearlRef = C(1)
                        Else
                            RaiseEvent LoadError("DEVICE", "Line " & LineNo & " has no name.")
                        End If

                    Case "TYPE"
                        ' The channel count has no place in the fixture: the mode counts its channels.
                        If C.Length < 3 OrElse Not IsNumeric(C(2)) Then
                            RaiseEvent LoadError("TYPE", "Line " & LineNo & " has no channel count: " & Line)
                        End If

                    Case "MIRROR"
                        If C.Length > 1 Then
                            ' FixtureType is Fixed 0, Mirror 1 and Head 2, the R20 codes; any other
                            ' code is Fixed.
                            Fix.Physical.Type = IIf(C(1) = "1" Or C(1) = "2", CInt(Val(C(1))), 0)
                            If C.Length >= 4 Then
                                Fix.Physical.PanMax = Val(C(2))
                                Fix.Physical.TiltMax = Val(C(3))
                            End If
                        Else
                            RaiseEvent LoadError("MIRROR", "Line " & LineNo & " has no type.")
                        End If

                    Case "DMX"
                        ReadTable(Reader, LineNo, Fix, FixMode)

                End Select
                Line = Reader.ReadLine
                LineNo += 1
            Loop

        End Using

        FixMode.Name = FixMode.PearlRef
        Fix.Modes.Add(FixMode)
        Return Fix

    End Function

    ''' <summary>
    ''' Reads the DMX table up to END: each line is an attribute on its own D4 wheel, in table
    ''' order, except that a line of bank 0 is one more (fine) channel of the attribute before it.
    ''' </summary>
    Private Sub ReadTable(ByVal Reader As StreamReader, ByRef LineNo As Integer, ByVal Fix As Fixture, ByVal FixMode As Mode)

        Dim Banks As TypeConverter.StandardValuesCollection = New BankConverter().GetStandardValues(Nothing)
        Dim Wheels As New WheelConverter
        Dim Previous As ModeAttribute = Nothing

        Dim Line As String = Reader.ReadLine
        LineNo += 1
        Do While Line Is Nothing OrElse Line.Trim <> "END"

            If Line Is Nothing Then
                RaiseEvent LoadError("DMX", "The DMX table has no END line.")
                Exit Sub
            End If

            Dim P() As String = PersonalityHelper.EnclosedString(Line)
            Dim Bank, Offset, Locate, Highlight, Lowlight As Integer
            If P.Length < 12 OrElse Not (Integer.TryParse(P(0), Bank) And Integer.TryParse(P(3), Offset) And _
                Integer.TryParse(P(9), Locate) And Integer.TryParse(P(10), Highlight) And Integer.TryParse(P(11), Lowlight)) Then

                RaiseEvent LoadError("DMX", "Line " & LineNo & " can not be read: " & Line)
                ' A fine channel after it is not the channel of the attribute before.
                Previous = Nothing

            ElseIf Bank = 0 Then

                If Previous Is Nothing Then
                    RaiseEvent LoadError("DMX", "Line " & LineNo & " is a fine channel with no attribute before it.")
                Else
                    Dim Root As Weltezo.Personality.Attribute = Previous.RootAttribute
                    Root.MaxResolution = Root.MaxResolution + 1
                    Root.Functions(0).DMXEnd = Root.GetMaxDmxValue
                    Previous.Resolution = Root.MaxResolution
                    Previous.ChannelOffset = Previous.ChannelOffset & "," & Offset
                End If

            Else

                ' Twenty-seven bank wheels a page; the dimmer, pan and tilt wheels stay free.
                Dim Slot As Integer = Fix.Attributes.Count
                Dim Attr As New Weltezo.Personality.Attribute(Fix)
                Attr.Id = Slot + 1
                Attr.Name = P(8)
                Attr.Page = Slot \ 27 + 1
                Attr.Bank = Banks((Slot Mod 27) \ 3)
                Attr.Wheel = Wheels.WheelName(Slot Mod 3 + 1)

                ' One function over the whole DMX range holds the levels, 0 to 255 as in the file.
                Dim Level As New [Function](Attr)
                Level.Id = 1
                Level.Name = P(8)
                Level.DMXEnd = Attr.GetMaxDmxValue
                Level.RangeEnd = 255
                Attr.Functions.Add(Level)
                Attr.Locate = 1
                Attr.LocateAt = Locate
                Attr.Highlight = 1
                Attr.HighlightAt = Highlight
                Attr.Lowlight = 1
                Attr.LowlightAt = Lowlight
                Fix.Attributes.Add(Attr)

                Dim Pearl As PearlMappingCls.PearlAttrBank = _Mapping(WheelConverter.D4WheelIndex(Attr.Page, Attr.Bank, Attr.Wheel))
                Pearl.Bank = Bank
                Pearl.Wheel = IIf(P(1) = WheelB, PearlMappingCls.PearlAttrBank.PearlWheelType.B, PearlMappingCls.PearlAttrBank.PearlWheelType.A)
                Pearl.ChannelShort = P(2)
                Pearl.AttributeShort = P(6)
                Pearl.InvertedShort = P(7)

                Previous = New ModeAttribute(FixMode, Attr)
                Previous.ChannelOffset = CStr(Offset)
                FixMode.Attributes.Add(Previous)

            End If

            Line = Reader.ReadLine
            LineNo += 1
        Loop

    End Sub

#End Region

#Region " Save "

    ''' <summary>
    ''' Writes mode ModeIndex of the fixture as an R20 file named ModeRef. An attribute without a
    ''' Pearl bank in Mapping is left out. Returns 1 (the last sub-mode: a mode is written whole),
    ''' plus 4 when the mode has cells: the file then holds the mode's attributes only, and the
    ''' next Save of the same mode and sub-mode writes the cells' channels for the visualiser.
    ''' Flag: every caller passes True; no caller tells its meaning and it is not used.
    ''' </summary>
    Public Function Save(ByVal Fixture As Fixture, ByVal FileName As String, ByVal ModeRef As String, ByVal ModeIndex As Integer, ByVal Flag As Boolean, ByVal SubModeIndex As Integer) As Integer

        Dim SaveMode As Mode = Fixture.Modes(ModeIndex)
        Dim VisCopy As Boolean = SaveMode Is _VisMode AndAlso SubModeIndex = _VisSubMode
        Dim Result As Integer = 1
        _VisMode = Nothing
        If SaveMode.HasCells And Not VisCopy Then
            Result = Result Or 4
            _VisMode = SaveMode
            _VisSubMode = SubModeIndex
        End If

        Dim Channels As List(Of KeyValuePair(Of ModeAttribute, Integer())) = ModeChannels(SaveMode, VisCopy)
        Dim LineNo As Integer = 0

        Using Writer As New StreamWriter(FileName, False)

            WriteLine(Writer, LineNo, "; """ & Fixture.Name & """ """ & SaveMode.Name & """")
            WriteLine(Writer, LineNo, "DEVICE """ & ModeRef & """")
            WriteLine(Writer, LineNo, "TYPE 0 " & Channels.Select(Function(Chan) Chan.Value.Max).DefaultIfEmpty(0).Max)
            WriteLine(Writer, LineNo, "MIRROR " & CInt(Fixture.Physical.Type) & " " & Fixture.Physical.PanMax & " " & Fixture.Physical.TiltMax)
            WriteLine(Writer, LineNo, "DMX")

            For Each Chan In Channels
                Dim Root As Weltezo.Personality.Attribute = Chan.Key.RootAttribute
                Dim Pearl As PearlMappingCls.PearlAttrBank = _Mapping(WheelConverter.D4WheelIndex(Root.Page, Root.Bank, Root.Wheel))
                If Pearl.Bank = 0 Then
                    ' Bank 0 would read as a fine channel.
                    RaiseEvent R20WriteInfo("Warning", Root.Name & " has no Pearl bank and is left out.", LineNo)
                Else
                    Dim Wheel As String = IIf(Pearl.Wheel = PearlMappingCls.PearlAttrBank.PearlWheelType.B, WheelB, WheelA)
                    For Index = 0 To Chan.Value.Length - 1
                        If Index = 0 Then
                            WriteLine(Writer, LineNo, String.Format("{0} {1} {2} {3} 0 0 {4} {5} ""{6}"" {7} {8} {9}", Pearl.Bank, Wheel, Pearl.ChannelShort, Chan.Value(0), _
                                Pearl.AttributeShort, Pearl.InvertedShort, Root.Name, Level(Root, Root.Locate, Root.LocateAt), _
                                Level(Root, Root.Highlight, Root.HighlightAt), Level(Root, Root.Lowlight, Root.LowlightAt)))
                            RaiseEvent R20WriteInfo("DMX", Root.Name & " on channel " & Chan.Value(0) & ", bank " & Pearl.Bank & " wheel " & Pearl.Wheel.ToString, LineNo)
                        Else
                            WriteLine(Writer, LineNo, String.Format("0 {0} {1} {2} 0 0 {3} {4} ""{5}"" 0 0 0", WheelA, Pearl.ChannelShort, Chan.Value(Index), _
                                Pearl.AttributeShort, Pearl.InvertedShort, Root.Name))
                            RaiseEvent R20WriteInfo("DMX", Root.Name & " fine channel " & Chan.Value(Index), LineNo)
                        End If
                    Next
                End If
            Next

            WriteLine(Writer, LineNo, "END")

        End Using

        RaiseEvent R20WriteInfo("Saved", FileName, LineNo)
        Return Result

    End Function

    Private Sub WriteLine(ByVal Writer As StreamWriter, ByRef LineNo As Integer, ByVal Text As String)
        Writer.WriteLine(Text)
        LineNo += 1
    End Sub

    ''' <summary>
    ''' The role's value as an 8-bit level: its function's DMX value scaled down from the
    ''' attribute's resolution; 0 when the role has no function.
    ''' </summary>
    Private Function Level(ByVal Root As Weltezo.Personality.Attribute, ByVal FunctionId As Integer, ByVal Value As Integer) As Integer
        Dim Func As [Function] = Root.LookupFunction(FunctionId)
        If Func Is Nothing OrElse Root.GetMaxDmxValue = 0 Then Return 0
        Return Math.Round(PersonalityHelper.FindDMX(Func, Value, False) * 255 / Root.GetMaxDmxValue)
    End Function

    ''' <summary>
    ''' The mode attributes that take channels, each with its channels, in channel order: the
    ''' mode's attributes, or with Cells the cell master attributes and the attributes of each
    ''' cell's mode moved to the cell's first channel.
    ''' </summary>
    Friend Shared Function ModeChannels(ByVal SaveMode As Mode, ByVal Cells As Boolean) As List(Of KeyValuePair(Of ModeAttribute, Integer()))

        Dim Channels As New List(Of KeyValuePair(Of ModeAttribute, Integer()))
        If Not Cells Then
            AddChannels(Channels, SaveMode.Attributes, 0)
        Else
            AddChannels(Channels, SaveMode.CellMaster, 0)
            For Each Cell As ModeCell In SaveMode.Cells
                If Cell.ModeLink IsNot Nothing Then AddChannels(Channels, Cell.ModeLink.Attributes, Cell.ChannelOffset - 1)
            Next
        End If
        Return Channels.OrderBy(Function(Chan) Chan.Value(0)).ToList

    End Function

    Private Shared Sub AddChannels(ByVal Channels As List(Of KeyValuePair(Of ModeAttribute, Integer())), ByVal Attributes As ModeAttributeList, ByVal Shift As Integer)
        For Each Attr As ModeAttribute In Attributes
            Dim Offsets() As Integer = Attr.GetChannelOffsets().Select(Function(Offset) Offset + Shift).ToArray
            If Offsets.Length > 0 Then Channels.Add(New KeyValuePair(Of ModeAttribute, Integer())(Attr, Offsets))
        Next
    End Sub

#End Region

End Class
