''' <summary>
''' Declares the settings a chart host exposes: two fonts, when results appear, and whether axis
''' labels are shown and angled. Two parallel groups of members, prefixed AW and TP, each choose a
''' chart type, label format, value format, response divisor, a show-results flag and indexed
''' colours. The nested enums are shared by both groups, but AW colours are typed Color while TP
''' colours are Integer.
''' </summary>
Public Interface ITTChartSettings
    Property DisplayFont() As Font
    Property TableFont() As Font
    Enum ResultsDisplayType As Integer
        After = 0
        During = 1
    End Enum
    Enum TTChartType As Integer
        Chart2D = 0
        Chart3D = 1
        Vertical = 2
        Horizontal = 3
        Pie3D = 4
        PieDistributed = 5
        Offset = 6
        Doughnut = 7
        ResponseOnly = 8
    End Enum
    Enum LabelFormat As Integer
        Text
        Bullets
    End Enum
    Enum TTResponseDivisor As Integer
        Responders
        Responses
        Participants
    End Enum
    Enum DataValueFormat As Integer
        Per0Dec
        Per1Dec
        Per2Dec
        AbsCount
    End Enum                'used to properly format data to the screen

    Property ResultsDisplay() As ResultsDisplayType
    Property ShowAxisLabels() As Boolean
    Property AngleAxisLabels() As Boolean

    Property AWChartType() As TTChartType
    Property AWChartLabelFormat() As LabelFormat
    Property AWChartValueFormat() As DataValueFormat
    Property AWResponseDivisor() As TTResponseDivisor
    Property AWShowResults() As Boolean
    ''' <summary>
    ''' The anywhere chart's series colours, indexed by colour slot (0 to 9).
    ''' </summary>
    Property AWChartColors(ByVal Index As Integer) As Color

    Property TPChartType() As TTChartType
    Property TPChartLabelFormat() As LabelFormat
    Property TPChartValueFormat() As DataValueFormat
    Property TPChartColors(ByVal Index As Integer) As Integer
    Property TPResponseDivisor() As TTResponseDivisor
    Property TPShowResults() As Boolean

End Interface
