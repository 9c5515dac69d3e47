Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The site that ./site.sh start runs: its URL and folder.</summary>
Public Module TestSite
    Private ReadOnly _random As New Random

    ''' <summary>A module id that no earlier run used, so each test starts with no rows and no settings.</summary>
    Public Function NewModuleId() As Integer
        Return CInt(DateTime.UtcNow.Ticks \ 10000000 Mod 1000000000) + _random.Next(1000) * 1000000
    End Function
End Module
