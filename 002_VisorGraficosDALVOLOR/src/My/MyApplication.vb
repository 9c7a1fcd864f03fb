' Chooses the UI culture before base startup runs: a stored language setting is applied, otherwise
' the system language picks Spanish or British English and records that choice.
Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            If My.Settings.Idioma = "" Then
                ' Any non-Spanish system language falls back to en-GB; for example fr-FR gives
                ' en-GB.
                If System.Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName <> "es" Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB")
                    My.Settings.Idioma = "en-GB"
                Else
                    ' A Spanish system culture such as es-MX is left in place; only "es" is
                    ' stored.
                    My.Settings.Idioma = "es"
                End If
            Else
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(My.Settings.Idioma)
            End If
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

    End Class

End Namespace
