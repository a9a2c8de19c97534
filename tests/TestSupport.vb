Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the main window as the program does (its default instance) with every setting it checks
''' filled in, so no warning box blocks the run, and reaches its private members by reflection.
''' </summary>
Friend Module TestSupport

    Public Function OpenMainForm() As Global.TortaTra.MainForm
        With Global.TortaTra.My.MySettings.Default
            .DeleteTimeout = 10
            .BasestationDatabaseFilename = "BaseStation.sqb"
            .CountriesDatFilename = "Countries.dat"
            .CountryFlagsFolder = "Flags"
            .OperatorFlagsFolder = "Logos"
            .SilhouettesFolder = "Silhouettes"
            .ConfigurationFilename = "TortaTra.ini"
            .HomeLatitude = 51.0
            .HomeLongitude = -1.0
            .ColumnWidths = ""
            .ColumnOrder = ""
            .ColumnVisible = ""
        End With
        Dim Form As Global.TortaTra.MainForm = Global.TortaTra.My.MyProject.Forms.MainForm
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    Public Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Public Function GetPrivate(Target As Object, Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    Public Sub SetPrivate(Target As Object, Name As String, Value As Object)
        Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Target, Value)
    End Sub

End Module
