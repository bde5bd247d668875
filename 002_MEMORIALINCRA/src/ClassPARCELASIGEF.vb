''' <summary>
''' Start of the two SIGEF parcel dialogs from the CAD program. Each Lisp function reads XDRV from
''' the registry (MEMREG, value VXDRV, the folder that holds SIGEF\), shows its dialog and returns
''' (XRETCOD XCODIGO) to the caller: 0 no data, 1 import, 2 left with SAIR.
''' </summary>
Public Class ClassPARCELASIGEF

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <Autodesk.AutoCAD.Runtime.LispFunction("FPARCELASIGEF")> _
    Public Function FPARCELASIGEF(ByVal rbfArgs As Autodesk.AutoCAD.DatabaseServices.ResultBuffer) As Autodesk.AutoCAD.DatabaseServices.ResultBuffer
        LE_XDRV()

        Dim FORM As New FormPARCELASIGEF
        FORM.ShowDialog()
        FORM.Dispose()

        Return RETORNO()
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <Autodesk.AutoCAD.Runtime.LispFunction("FPARCELASIGEFCSV")> _
    Public Function FPARCELASIGEFCSV(ByVal rbfArgs As Autodesk.AutoCAD.DatabaseServices.ResultBuffer) As Autodesk.AutoCAD.DatabaseServices.ResultBuffer
        LE_XDRV()
        ' O formulario consulta o ultimo codigo gravado; fechado sem IMPORTAR, nao ha dados.
        ModMEMORIALINCRA.K_MEMREG = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ModMEMORIALINCRA.MEMREG)
        ModMEMORIALINCRA.XCODIGO = ModMEMORIALINCRA.K_MEMREG.GetValue("XCODIGO", "").ToString
        ModMEMORIALINCRA.K_MEMREG.Close()
        ModMEMORIALINCRA.XRETCOD = 0

        Dim FORM As New FormPARCELASIGEFCSV
        FORM.ShowDialog()
        FORM.Dispose()

        Return RETORNO()
    End Function

    ''' <summary>
    ''' XDRV comes from the registry key that part 006 also keeps (MEMREG, value VXDRV). The key is
    ''' created when missing, since the forms open it and would fail on a first run.
    ''' </summary>
    Private Sub LE_XDRV()
        ModMEMORIALINCRA.K_MEMREG = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ModMEMORIALINCRA.MEMREG, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        ModMEMORIALINCRA.XDRV = ModMEMORIALINCRA.K_MEMREG.GetValue("VXDRV", "").ToString
        ModMEMORIALINCRA.K_MEMREG.Close()
    End Sub

    Private Function RETORNO() As Autodesk.AutoCAD.DatabaseServices.ResultBuffer
        Return New Autodesk.AutoCAD.DatabaseServices.ResultBuffer( _
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.Runtime.LispDataType.Int16, CShort(ModMEMORIALINCRA.XRETCOD)), _
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.Runtime.LispDataType.Text, ModMEMORIALINCRA.XCODIGO) _
        )
    End Function

End Class
