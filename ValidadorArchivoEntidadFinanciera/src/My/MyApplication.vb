Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Makes frmValidador the form the application shows when it starts.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ValidadorArchivoEntidadFinanciera.frmValidador
        End Sub

    End Class

End Namespace
