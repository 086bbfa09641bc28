' Represents an information slide for the RF channel. It reports itself as an information slide
' rather than an ordinary PowerPoint slide, keeps the non-polling base behaviour, and leaves its
' load and create steps empty.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class TPRFChannelSlide : Inherits TPNonPollingSlide

    Public Overrides ReadOnly Property IsPowerPointSlide() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsInformationSlide() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Does not call the base, so loading leaves _Slide unassigned, and the inherited IsValid
    ''' returns False until the slide reference is set some other way.
    ''' </summary>
    Public Overrides Sub LoadSlide(ByRef oSlide As PowerPoint.Slide)

    End Sub
    Friend Sub CreateSlide(ByVal oSlide As PowerPoint.Slide)

    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RF Channel"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.RFChannelSlide
        End Get
    End Property
    Public Overrides Sub ResetSlide()
        MyBase.ResetSlide()
    End Sub
    Public Overrides Sub HandleSlideOpen()
        MyBase.HandleSlideOpen()
    End Sub
    Public Overrides Sub HandleSlideClose()
        MyBase.HandleSlideClose()
    End Sub

End Class
