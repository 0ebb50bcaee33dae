Imports System.Reflection
Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the main form as the program does, with its config kept in a folder of its own, and
''' reaches its private members by name.
''' </summary>
Public Module PersWizHarness

    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Shows a new PersWiz (its Load runs the start-up) with the config under ConfigHome. The test
    ''' host is the program here, so the files the program keeps beside it are taken from the test
    ''' folder, and no error log is written into the host's folder. The settings start as in a new
    ''' process.
    ''' </summary>
    Public Function OpenPersWiz(Optional ConfigHome As String = Nothing) As PersWiz
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", If(ConfigHome, NewFolder()))
        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Decimal
        PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template
        PersonalityHelper.SaveWheelMapping = False
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        ExceptionManager.Manager.DisableLogging = True
        File.Copy("PearlMapping.xml", Path.Combine(Application.StartupPath, "PearlMapping.xml"), True)
        GetType(D4Templates).GetField("_DefaultTemplates", Any).SetValue(Nothing, New D4Templates(New DirectoryInfo(Path.Combine(Environment.CurrentDirectory, "Templates"))))
        Dim Wiz As New PersWiz()
        Wiz.Show()
        Application.DoEvents()
        Return Wiz
    End Function

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, Any).Invoke(Target, Args)
    End Function

    Public Function GetPrivate(Target As Object, Name As String) As Object
        Dim Prop = Target.GetType().GetProperty(Name, Any)
        Return If(Prop IsNot Nothing, Prop.GetValue(Target), Target.GetType().GetField(Name, Any).GetValue(Target))
    End Function

End Module
