''' <summary>
''' Base for chart slides. They are information slides with no polling and no matching PowerPoint
''' slide, and they share helpers that shorten legend labels, nudge a chart so it redraws, and close
''' the Graph application.
''' </summary>
Public MustInherit Class TPChartSlide
    Inherits TPNonPollingSlide
    ''' <summary>
    ''' <para>Every slide class must implement the abstract HandleSlideShowNextSlide function which deals with actions happening at the start of the poll.</para>
    ''' </summary>
    ''' <remarks>Does not appear to do anything except turn TimeAllowed off which no longer matters</remarks>
    Public MustOverride Overrides Sub HandleSlideShowNextSlide()
    ''' <summary>
    ''' Indicates whether the slide allows a live scoring ypp before it is polled. Only applies to slides that normally have scoring
    ''' </summary>
    Public MustOverride Sub ToggleChartValue()

    Public Overrides ReadOnly Property IsPowerPointSlide() As Boolean
        Get
            ' is a chart slide but is a TP slide only, no corresponding PP slide
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Chart slides always count as information slides.
    ''' </summary>
    Public Overrides ReadOnly Property IsInformationSlide() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsLeaderBoardSlide() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub LoadSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        MyBase.LoadSlide(oSlide)
    End Sub
    Public Overrides Sub ValidateSlide()
        ' checks integrity of PowerPoint slide against that described in the datamodel
        ' and repairs any damage - See Checklist
        MyBase.ValidateSlide()
    End Sub
    Public Sub AddTable(ByVal iSlideType As ITPSlide.TPSlideType, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
 
    End Sub

    ' sub to reduce the width of a legend keys in a graph.  Default is to reduce it to show the first 20 or so characters
    Protected Sub FormatLegEntryLength(ByRef oGraph As Microsoft.Office.Interop.Graph.Chart)
        ' Word 2002 does not allow cell type reference after a text entered so this code is of no use
        ' either call it directly from the Populate Slide function if not pasting in from Excel
        ' or better call it after the static data (ie the answercounts is added)
        Dim oDataS As Microsoft.Office.Interop.Graph.DataSheet
        ' Labels longer than a limit are cut to the limit minus 2 characters plus "...". For
        ' example, with limit 20 a 25-character label becomes 18 characters plus "...", 21 in all.
        ' Chr(11) line breaks become spaces, but only in labels that were cut.
        Dim i As Integer
        Dim oRange As Microsoft.Office.Interop.Graph.Range
        Dim sName As String
        Dim sNewVal As String
        'Culture seems to cause a problem with graph that exceptions are being thrown by PowerPoint, meaning an entry written as perhaps
        '0,01 is actually read as 0.01 and thus does not fit perfectly to Cells.  This does not seem to happen when the
        'language for Office = en-GB is specified

        Dim bSetCulture As Boolean = Common.SetCulture()
        Try

        ' Common.SetCulture is called before any datasheet access, and RestoreCulture runs only if
        ' it reports a change.
        oDataS = oGraph.Application.DataSheet

        'change the font size of the legend if it is too big
        Dim k As Integer = 1
        ' Caps the legend font at 12; smaller sizes are kept.
        If oGraph.Legend.Font.Size > 12 Then
            oGraph.Legend.Font.Size = 12
        End If

        ' Only a failing read of Legend.Position sets it to -4107. A successful read of any value
        ' changes nothing.
        Try


            If oGraph.Legend.Position <> -4107 Then
                'do nothing

            End If
        Catch myException As Exception
            oGraph.Legend.Position = -4107
        End Try

        ' Both branches walk ten series-label cells: A0:J0 by address when the version is above 9,
        ' otherwise row 1, columns 2 to 11, by index. The limits match between the branches.
        If ControlModule.PowerPointVersion > 9 Then
            ' For 3D pies, legend positions -4107 and -4160 allow 20 characters, and corner, -4131
            ' and -4152 allow 15. Any other position leaves the labels untouched.
            If ((oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DPieExploded) Or (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DPie)) Then
                If ((oGraph.Legend.Position = -4107) Or (oGraph.Legend.Position = -4160)) Then
                    For Each oRange In oDataS.Range("A0:J0")
                        sName = oRange.Value
                        If Not sName Is Nothing AndAlso sName.Length > 20 Then
                            sNewVal = Left(sName, 18)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oRange.Value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                ElseIf ((oGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionCorner) Or (oGraph.Legend.Position = -4131) Or (oGraph.Legend.Position = -4152)) Then
                    For Each oRange In oDataS.Range("A0:J0")
                        sName = oRange.Value
                        If Not sName Is Nothing AndAlso sName.Length > 15 Then
                            sNewVal = Left(sName, 13)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oRange.Value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                End If
            ElseIf (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlDoughnut) Then
                If ((oGraph.Legend.Position = -4107) Or (oGraph.Legend.Position = -4160)) Then
                    For Each oRange In oDataS.Range("A0:J0")
                        sName = oRange.Value
                        If Not sName Is Nothing AndAlso sName.Length > 13 Then
                            sNewVal = Left(sName, 11)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oRange.Value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                ElseIf ((oGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionCorner) Or (oGraph.Legend.Position = -4131) Or (oGraph.Legend.Position = -4152)) Then
                    For Each oRange In oDataS.Range("A0:J0")
                        sName = oRange.Value
                        If Not sName Is Nothing AndAlso sName.Length > 13 Then
                            sNewVal = Left(sName, 11)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oRange.Value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                End If
            ElseIf (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlCylinderBarStacked) Then

                For Each oRange In oDataS.Range("A0:J0")
                    sName = oRange.Value
                    If Not sName Is Nothing AndAlso sName.Length > 20 Then
                        sNewVal = Left(sName, 18)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oRange.Value = sNewVal
                        sNewVal = ""
                    End If

                Next

                For Each oRange In oDataS.Range("00:010")
                    sName = oRange.Value
                    If Not sName Is Nothing AndAlso sName.Length > 13 Then
                        sNewVal = Left(sName, 11)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oRange.Value = sNewVal
                        sNewVal = ""
                    End If

                Next
            Else
                For Each oRange In oDataS.Range("A0:J0")
                    sName = oRange.Value
                    If Not sName Is Nothing AndAlso sName.Length > 13 Then
                        sNewVal = Left(sName, 11)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oRange.Value = sNewVal
                        sNewVal = ""
                    End If

                Next

            End If
        Else
            If ((oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DPieExploded) Or (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DPie)) Then
                If ((oGraph.Legend.Position = -4107) Or (oGraph.Legend.Position = -4160)) Then
                    For i = 2 To 11
                        sName = oDataS.Cells.Item(k, i).value
                        If Not sName Is Nothing AndAlso sName.Length > 20 Then
                            sNewVal = Left(sName, 18)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oDataS.Cells.Item(k, i).value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                ElseIf ((oGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionCorner) Or (oGraph.Legend.Position = -4131) Or (oGraph.Legend.Position = -4152)) Then
                    For i = 2 To 11
                        sName = oDataS.Cells.Item(k, i).value
                        If Not sName Is Nothing AndAlso sName.Length > 15 Then
                            sNewVal = Left(sName, 13)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oDataS.Cells.Item(k, i).value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                End If
            ElseIf (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlDoughnut) Then
                If ((oGraph.Legend.Position = -4107) Or (oGraph.Legend.Position = -4160)) Then
                    For i = 2 To 11
                        sName = oDataS.Cells.Item(k, i).value
                        If Not sName Is Nothing AndAlso sName.Length > 13 Then
                            sNewVal = Left(sName, 11)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oDataS.Cells.Item(k, i).value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                ElseIf ((oGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionCorner) Or (oGraph.Legend.Position = -4131) Or (oGraph.Legend.Position = -4152)) Then
                    For i = 2 To 11
                        sName = oDataS.Cells.Item(k, i).value
                        If Not sName Is Nothing AndAlso sName.Length > 13 Then
                            sNewVal = Left(sName, 11)
                            sNewVal = sNewVal & "..."
                            sNewVal = sNewVal.Replace(Chr(11), " ")
                            oDataS.Cells.Item(k, i).value = sNewVal
                            sNewVal = ""
                        End If

                    Next
                End If
            ElseIf (oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlCylinderBarStacked) Then
                For i = 2 To 11
                    sName = oDataS.Cells.Item(1, i).value
                    If Not sName Is Nothing AndAlso sName.Length > 20 Then
                        sNewVal = Left(sName, 18)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oDataS.Cells.Item(1, i).value = sNewVal
                        sNewVal = ""
                    End If

                Next

                ' Rows 2 to 10 of column 1, nine row labels in all. k is 1 in every other branch.
                k = 2
                Do
                    sName = oDataS.Cells.Item(k, 1).value
                    If Not sName Is Nothing AndAlso sName.Length > 13 Then
                        sNewVal = Left(sName, 11)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oDataS.Cells.Item(k, 1).value = sNewVal
                        sNewVal = ""
                    End If
                    k += 1
                Loop Until k > 10

            Else
                For i = 2 To 11
                    sName = oDataS.Cells.Item(k, i).value
                    If Not sName Is Nothing AndAlso sName.Length > 13 Then
                        sNewVal = Left(sName, 11)
                        sNewVal = sNewVal & "..."
                        sNewVal = sNewVal.Replace(Chr(11), " ")
                        oDataS.Cells.Item(k, i).value = sNewVal
                        sNewVal = ""
                    End If

                Next

            End If
        End If

        Finally
            'reset culture
            If bSetCulture Then Common.RestoreCulture()
        End Try
    End Sub
    ''' <summary>
    ''' Only on PowerPoint version 12: the shape moves down 0.01 point and back, so its net position
    ''' is unchanged. A Nothing shape is ignored.
    ''' </summary>
    Public Sub RefreshGraph(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        ' The chart does not redraw properly unless the object is moved - this code needs to be called just before slide show
        ' from afterentereditview event (the code does not work outside of slideshow)
        ' This issue has not been fixed in 2007 unlike charts which have had the redraw problem fixed
        If ControlModule.PowerPointVersion = 12 Then
            If Not oChartShape Is Nothing Then
                oChartShape.IncrementTop(1 / 100.0)
                oChartShape.IncrementTop(-1 / 100.0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes the Graph application for this chart and sets the caller's reference to Nothing
    ''' through ByRef, so the chart must not be used afterwards.
    ''' </summary>
    Protected Sub CloseChartGraph(ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        ' Finished with the graph shape, so close it and free it up
        'workaround for PPT2010 when charts link to spreadsheets in 64 bit
        If ControlModule.PowerPointVersion > 11 Then
            ' Above version 11, the chart is refreshed and pending window messages are processed
            ' before Update.
            oChartGraph.Refresh()
            System.Windows.Forms.Application.DoEvents()
        End If
        ' Update runs before Quit so the edits reach the embedded object. After Quit the
        ' Application cannot be used.
        oChartGraph.Application.Update()
        oChartGraph.Application.Quit()
        ReleaseCOMObjects(oChartGraph)
        oChartGraph = Nothing
    End Sub

End Class
