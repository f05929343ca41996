Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SurveyColor.Main_Frm
        End Sub
    End Class
End Namespace
