Imports Lorvonia.TTSessionLibrary

''' <summary>
''' What the results window divides its counts by.
''' </summary>
Friend Module TTQuestionExtensions

    ''' <summary>
    ''' The responders, the responses or the participants of the results, as the chart settings'
    ''' response divisor chooses.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Public Function Denominator(ByVal oResults As TTResults, ByVal Divisor As TTChart.ITTChartSettings.TTResponseDivisor) As Integer
        Select Case Divisor
            Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                Return oResults.Responses
            Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                Return oResults.Participants
            Case Else
                Return oResults.Responders
        End Select
    End Function

End Module
