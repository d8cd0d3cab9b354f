Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Mit mindestens fünf Argumenten wird ohne Fenster gemergt:
        ''' Masterlayout, zu integrierendes Layout, Merge Ergebnis, Tab Name, Position [, Force]
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count >= 5 Then
                With My.Forms.Form1
                    .txtMaster.Text = e.CommandLine(0)
                    .txtNew.Text = e.CommandLine(1)
                    .txtMergeFile.Text = e.CommandLine(2)
                    .LoadFiles()
                    .MergeRightToLeft(e.CommandLine(3), CInt(e.CommandLine(4)), e.CommandLine.Count > 5 AndAlso CBool(e.CommandLine(5)))
                    .SaveNewXml(True)
                End With
                e.Cancel = True
            End If
        End Sub
    End Class
End Namespace
