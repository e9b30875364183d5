' Exposes the owner-grouping settings of an UltraTimelineView as properties of a separate object,
' for a property browser to show under 'AppointmentGrouping' with the attached descriptions. Each
' property reads or writes the view stored by the constructor directly, so nothing here can drift
' out of step with the view.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinSchedule

Public Class UltraTimelineViewAppointmentGroupingProperties
    ''' <summary>
    ''' Sole state; used unchecked by every member, so the constructor must receive a live view.
    ''' </summary>
    Private ultraTimelineView As UltraTimelineView = Nothing

    Public Sub New(ByVal ultraTimelineView As UltraTimelineView)
        Me.ultraTimelineView = ultraTimelineView
    End Sub

    ''' <summary>
    ''' The converter lets a property browser expand the Owner object the view returns.
    ''' </summary>
    <Description("Gets/sets the owner that has the current focus."), Category("AppointmentGrouping"), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Property ActiveOwner() As Infragistics.Win.UltraWinSchedule.Owner
        Get
            Return Me.ultraTimelineView.ActiveOwner
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinSchedule.Owner)
            Me.ultraTimelineView.ActiveOwner = Value
        End Set
    End Property

    <Description("Determines how many owners will be displayed simultaneously in the viewable area of the control. Note: this property is not applicable when OwnerDisplayStyle = 'Merged'."), Category("AppointmentGrouping")> _
    Public Property MaximumOwnersInView() As Integer
        Get
            Return Me.ultraTimelineView.MaximumOwnersInView
        End Get
        Set(ByVal Value As Integer)
            Me.ultraTimelineView.MaximumOwnersInView = Value
        End Set
    End Property

    ''' <summary>
    ''' Forwarded unchanged; MaximumOwnersInView and OwnerHeadersVisible are set independently of it
    ''' here, and the wrapper does not reconcile them.
    ''' </summary>
    <Description("Determines how owner appointments are displayed."), Category("AppointmentGrouping")> _
    Public Property OwnerGroupingStyle() As TimelineViewOwnerGroupingStyle
        Get
            Return Me.ultraTimelineView.OwnerGroupingStyle
        End Get
        Set(ByVal Value As TimelineViewOwnerGroupingStyle)
            Me.ultraTimelineView.OwnerGroupingStyle = Value
        End Set
    End Property

    <Description("Gets/sets whether headers are displayed for owners. Note: this property is not applicable when OwnerDisplayStyle = 'Merged'."), Category("AppointmentGrouping")> _
    Public Property OwnerHeadersVisible() As Infragistics.Win.DefaultableBoolean
        Get
            Return Me.ultraTimelineView.OwnerHeadersVisible
        End Get
        Set(ByVal Value As Infragistics.Win.DefaultableBoolean)
            Me.ultraTimelineView.OwnerHeadersVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only counterpart of OwnerHeadersVisible: it gives the Boolean the view resolves, which
    ''' matters when the settable value is left at Default.
    ''' </summary>
    <Description("Returns the resolved value of the OwnerHeadersVisible property."), Category("AppointmentGrouping")> _
    Public ReadOnly Property OwnerHeadersVisibleResolved() As Boolean
        Get
            Return Me.ultraTimelineView.OwnerHeadersVisibleResolved
        End Get
    End Property

End Class
