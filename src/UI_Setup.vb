Public Module UI_Setup
    ''' <summary>
    ''' This replaces all four collections, so operators must be added again, and SetMasters rerun,
    ''' after each call.
    ''' </summary>
    Public Sub Load_Common()
        ' This loads many variables for initial setup.  The global variables
        ' is used as a function of the once run function.
        Crossovers = New Collection
        Mutations = New Collection
        SelectedCrossovers = New Collection
        SelectedMutations = New Collection
        ' We set up collection for crossovers and mutations.
        ' we will add items to this list and retrieve those selected
        ' from it instead of having them hardcoded in a select case.
        F1.Text = "Genetic Framework Version: " & GlobalVersion & copyright
        F1.VersionLabel.Text = "Genetic Framework Version: " & GlobalVersion

        F1.GoButton.Enabled = False ' set controls to begin with..
        F1.StopButton.Enabled = False
        F1.PauseButton.Enabled = False
        ' Random is seeded from the clock, so each run differs.
        RAND = New Random
    End Sub
End Module
