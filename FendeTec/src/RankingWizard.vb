' Answers a ranking results request by parsing the message's ranking text, registering that
' ranking with the session if its ID is new, computing its results and returning a
' FetchedRankingResults reply tied to the request's ID.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages


Module RankingWizard
    Dim saCriteria() As String
    Dim oItems As New List(Of TTRankingItem)
    Dim oSlides As New List(Of TTRankingQuestionInfo)

    Public Function BuildRankingResults(ByVal oMSg As TTMessage) As TTMessage

        Dim ranking As New TTRankingData(m_oSession)
        ranking.LoadText(oMSg.Value("RankingData"))

        Dim fetched As TTRankingData = m_oSession.FetchRankingData(ranking.ID)
        ' An existing ranking with this ID is left in place, but results below always come from
        ' the freshly parsed copy.
        If fetched Is Nothing Then m_oSession.AddRankingData(ranking)

        oItems = ranking.GetResults(Nothing)

        Dim oReply As TTMessage = g_oPipeServer.CreateMessage(ServerMessages.FetchedRankingResults, oMSg.ID)
        oReply.Value("Results") = TTRankingItem.SaveText(oItems)
        Return oReply
    End Function
End Module
