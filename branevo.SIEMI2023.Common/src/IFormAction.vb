''' <summary>
''' What the main window (MdiSIEMI in the program) offers to the forms inside it. A form finds it
''' through its GetMIDParent, walking up its parents.
''' </summary>
Public Interface IFormAction

    ''' <summary>Opens the time-report entry window.</summary>
    Sub RapportErfassungAnzeigen()

    ''' <summary>Opens the task list window.</summary>
    Sub PendenzenListeAnzeigen()

    ''' <summary>Enables the menus the logged-in user may use.</summary>
    Sub Zugriffsrechte()

    ''' <summary>Shows the current company and settings in the main window.</summary>
    Sub AnzeigeAktuallisieren()

    ''' <summary>Shows the export menus of the chosen accounting interface.</summary>
    Sub AnzeigeSchnittstelle()

    ''' <summary>Applies the chosen background colour.</summary>
    Sub AnzeigeFarbe()

    ''' <summary>Rebuilds the window list; strFensterClosing is the title of the window being closed.</summary>
    Sub MdiFensterDarstellen(strFensterClosing As String)

End Interface
