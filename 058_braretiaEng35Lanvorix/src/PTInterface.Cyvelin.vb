Partial Friend Class PTInterface

    ''' <summary>
    ''' Loads the calculation library (CYVELIN.dll in the data path) and creates the calculation
    ''' object with its exchange objects (exchanger definition, air, control).
    ''' </summary>
    ''' <param name="sDllPath">Full path of CYVELIN.dll</param>
    ''' <param name="sParam">Startup parameter of the library (none needed)</param>
    ''' <returns>0 if loaded, else 1 (message ER0015)</returns>
    Public Function Startup(ByVal sDllPath As String, ByVal sParam As String) As Integer
        Try
            Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sDllPath)
            moCyvelin = Activator.CreateInstance(oAssembly.GetType("CYVELIN.CYVELIN", True))
            moDef = Activator.CreateInstance(oAssembly.GetType("CYVELIN.CYVELINDefinitions+PWT", True))
            moAir = Activator.CreateInstance(oAssembly.GetType("CYVELIN.CYVELINDefinitions+AIR", True))
            moCtrl = Activator.CreateInstance(oAssembly.GetType("CYVELIN.CYVELINDefinitions+Control", True))
        Catch ex As Exception
            Messages.GetInstance.Add("ER0015", "STARTUP", "", ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Version of the loaded calculation library
    ''' </summary>
    Public Function GetVersion() As String
        Return moCyvelin.GetVersion()
    End Function

End Class
