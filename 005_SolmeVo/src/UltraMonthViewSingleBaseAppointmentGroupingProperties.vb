' Exposes the owner-related settings of an UltraMonthViewSingleBase as properties of a separate
' object, so a property browser can list them under 'AppointmentGrouping' with the attached
' descriptions. The constructor stores the view, and each property then reads or writes that view
' directly with no caching, so values always match the view's current state.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinSchedule

Public Class UltraMonthViewSingleBaseAppointmentGroupingProperties
    ''' <summary>
    ''' Sole state; every member uses it unchecked, so a live view must reach the constructor.
    ''' </summary>
    Private ultraMonthViewSingleBase As UltraMonthViewSingleBase = Nothing

    ''' <summary>
    ''' Typed as the base class, so any view deriving from UltraMonthViewSingleBase can be wrapped
    ''' by this one class.
    ''' </summary>
    Public Sub New(ByVal ultraMonthViewSingleBase As UltraMonthViewSingleBase)
        Me.ultraMonthViewSingleBase = ultraMonthViewSingleBase
    End Sub

    ''' <summary>
    ''' ExpandableObjectConverter lets a property browser expand the returned Owner into its own
    ''' properties.
    ''' </summary>
    <Description("Gets/sets the owner that has the current focus."), Category("AppointmentGrouping"), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Property ActiveOwner() As Infragistics.Win.UltraWinSchedule.Owner
        Get
            Return Me.ultraMonthViewSingleBase.ActiveOwner
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinSchedule.Owner)
            Me.ultraMonthViewSingleBase.ActiveOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is forwarded whatever OwnerDisplayStyle is set to; whether it has any effect under
    ''' 'Merged' is up to the view, not this wrapper.
    ''' </summary>
    <Description("Determines how many owners will be displayed simultaneously in the viewable area of the control. Note: Me property is not applicable when OwnerDisplayStyle = 'Merged'."), Category("AppointmentGrouping")> _
    Public Property MaximumOwnersInView() As Integer
        Get
            Return Me.ultraMonthViewSingleBase.MaximumOwnersInView
        End Get
        Set(ByVal Value As Integer)
            Me.ultraMonthViewSingleBase.MaximumOwnersInView = Value
        End Set
    End Property

    <Description("Determines how owner appointments are displayed."), Category("AppointmentGrouping")> _
    Public Property OwnerDisplayStyle() As OwnerDisplayStyle
        Get
            Return Me.ultraMonthViewSingleBase.OwnerDisplayStyle
        End Get
        Set(ByVal Value As OwnerDisplayStyle)
            Me.ultraMonthViewSingleBase.OwnerDisplayStyle = Value
        End Set
    End Property

    <Description("Determines what type of UI is presented to allow the user to navigate between owners. Note: Me property is not applicable when OwnerDisplayStyle = 'Merged'."), Category("AppointmentGrouping")> _
    Public Property OwnerNavigationStyle() As Infragistics.Win.UltraWinSchedule.OwnerNavigationStyle
        Get
            Return Me.ultraMonthViewSingleBase.OwnerNavigationStyle
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinSchedule.OwnerNavigationStyle)
            Me.ultraMonthViewSingleBase.OwnerNavigationStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' ShowOwnerHeader and ShowOwnerHeaderResolved form a pair: set the DefaultableBoolean here,
    ''' and read the Boolean the view actually applies from the resolved one.
    ''' </summary>
    <Description("Gets/sets whether headers are displayed for owners. Note: Me property is not applicable when OwnerDisplayStyle = 'Merged'."), Category("AppointmentGrouping")> _
    Public Property ShowOwnerHeader() As Infragistics.Win.DefaultableBoolean
        Get
            Return Me.ultraMonthViewSingleBase.ShowOwnerHeader
        End Get
        Set(ByVal Value As Infragistics.Win.DefaultableBoolean)
            Me.ultraMonthViewSingleBase.ShowOwnerHeader = Value
        End Set
    End Property

    <Description("Returns the resolved value of the ShowOwnerHeader property."), Category("AppointmentGrouping")> _
    Public ReadOnly Property ShowOwnerHeaderResolved() As Boolean
        Get
            Return Me.ultraMonthViewSingleBase.ShowOwnerHeaderResolved
        End Get
    End Property

End Class
