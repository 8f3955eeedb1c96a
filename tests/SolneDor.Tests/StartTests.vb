Imports System.Reflection
Imports System.Runtime.InteropServices

Public Class StartTests
    <Fact>
    Public Sub StartShowsMainMenuWithShippedProjects()
        Start()
        Dim laCodes As New List(Of String)
        For Each loRij As DataGridViewRow In frmHoofdmenu.grdvInventarisaties.Rows
            laCodes.Add(loRij.Cells("ProjectCode").Value.ToString)
        Next
        Assert.Contains("VOORBEELD", laCodes)
    End Sub

    ''' <summary>Sets the command line that Environment.GetCommandLineArgs gives (Mono's own call).</summary>
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(liAantal As Integer, laArgs As String()) As Integer
    End Function

    ''' <summary>
    ''' Sub Main as the README starts it, on the copy of the shipped configuration: the application
    ''' library refuses the program's activation code, the program says that the library is not
    ''' available, and Main returns. The program's values are put back afterwards for the other tests.
    ''' </summary>
    <Fact>
    Public Sub MainStopsWhereTheApplicationLibraryRefusesItsActivation()
        Start()
        Dim loBewaard As New Dictionary(Of FieldInfo, Object)
        For Each loType In GetType(Hoofdmenu).Assembly.GetTypes()
            For Each loVeld In loType.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not loVeld.IsLiteral AndAlso Not loVeld.IsInitOnly AndAlso Not loType.ContainsGenericParameters Then loBewaard(loVeld) = loVeld.GetValue(Nothing)
            Next
        Next
        Dim laArgs = Environment.GetCommandLineArgs()
        Dim laMeldingen As New List(Of String)
        Dim loTimer As New Timer With {.Interval = 50}
        AddHandler loTimer.Tick, Sub()
                                     For Each loBox In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Modal).ToList()
                                         laMeldingen.Add(CStr(loBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loBox)))
                                         loBox.DialogResult = DialogResult.OK
                                     Next
                                 End Sub
        loTimer.Start()
        Try
            mono_runtime_set_main_args(2, {laArgs(0), DirConfig})
            Opstarten.Main()
        Finally
            loTimer.Dispose()
            mono_runtime_set_main_args(laArgs.Length, laArgs)
            For Each loVeld In loBewaard
                loVeld.Key.SetValue(Nothing, loVeld.Value)
            Next
        End Try
        Assert.Equal({TEKST(2)}, laMeldingen)
    End Sub
End Class
