Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Contract for a view that lists participants. Toggle identifies a participant by its string key
''' and sets it to the given response.
''' </summary>
Public Interface ITTParticipantDisplay
    ''' <summary>
    ''' Clears the grid of all participants
    ''' </summary>
    Sub Clear()

    ''' <summary>
    ''' Loads a list of participants into the grid
    ''' </summary>
    Sub LoadParticipants(ByVal oList As TTParticipantList)

    ''' <summary>
    ''' Toggles a particular participant to a particular state
    ''' </summary>
    ''' <param name="Key">The participant identifier</param>
    ''' <param name="Response">The state to which the participant should be toggled</param>
    Sub Toggle(ByVal Key As String, ByVal Response As String)

End Interface
