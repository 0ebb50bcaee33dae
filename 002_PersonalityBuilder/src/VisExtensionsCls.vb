Imports System.IO
Imports Weltezo.Personality

''' <summary>
''' Writes one mode of a fixture as a visualiser extension (.vis), in the keywords of the R20
''' form: DEVICE with the mode reference, then a DMX table of one line a channel (offset,
''' attribute name, Pearl attribute code) up to END. The code comes from the attribute's name
''' (PearlAttrBank.AttrIndDict), "0" for a name it does not hold.
''' </summary>
Public Class VisExtensionsCls

    Public Event VisWriteInfo(ByVal Title As String, ByVal Description As String, ByVal Line As Integer)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes mode ModeIndex: its attributes, or for a mode with cells the cell master attributes
    ''' and the cells' channels. Flag: every caller passes True; no caller tells its meaning and
    ''' it is not used.
    ''' </summary>
    Public Sub Save(ByVal Fixture As Fixture, ByVal FileName As String, ByVal ModeRef As String, ByVal ModeIndex As Integer, ByVal Flag As Boolean)

        Dim SaveMode As Mode = Fixture.Modes(ModeIndex)
        Dim Codes As New PearlMappingCls.PearlAttrBank
        Dim LineNo As Integer = 0
        PearlMappingCls.PearlAttrBank.initAttributeIndexDict()

        Using Writer As New StreamWriter(FileName, False)

            Writer.WriteLine("DEVICE """ & ModeRef & """")
            Writer.WriteLine("DMX")
            LineNo = 2
            For Each Chan In R20Cls.ModeChannels(SaveMode, SaveMode.HasCells)
                Dim Name As String = Chan.Key.Name
                Dim Code As String = "0"
                If PearlMappingCls.PearlAttrBank.AttrIndDict.ContainsKey(Name) Then
                    Code = Codes.AttrShortFromAttribute(PearlMappingCls.PearlAttrBank.AttrIndDict(Name))
                End If
                For Each Offset As Integer In Chan.Value
                    Writer.WriteLine(Offset & " """ & Name & """ " & Code)
                    LineNo += 1
                    RaiseEvent VisWriteInfo("DMX", Name & " on channel " & Offset, LineNo)
                Next
            Next
            Writer.WriteLine("END")
            LineNo += 1

        End Using

        RaiseEvent VisWriteInfo("Saved", FileName, LineNo)

    End Sub

End Class
