' Settings of this part: the background colour that FrmProjektGruppen binds its BackColor to.
Namespace My

    Friend NotInheritable Class MySettings

        Private Shared ReadOnly defaultInstance As New MySettings()

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        Public Property Hintergrundfarbe() As System.Drawing.Color = System.Drawing.SystemColors.Control
    End Class
End Namespace
