' Settings of this part: the connection string that the typed DataSets' TableAdapters
' (mProjekteTableAdapter) open. It points them at the company database that the program
' has opened (myConnectionString of Common), on this machine.
Namespace My

    Friend NotInheritable Class MySettings

        Private Shared ReadOnly defaultInstance As New MySettings()

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        Public ReadOnly Property SIEMI_Muster80ConnectionString() As String
            Get
                Return Global.branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
            End Get
        End Property
    End Class
End Namespace
