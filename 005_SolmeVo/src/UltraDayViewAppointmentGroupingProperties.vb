' Exposes a selected set of an UltraDayView's appointment-grouping settings, plus two
' miscellaneous ones, as properties of a separate object. A property browser such as PropertyGrid
' can then list them under the 'AppointmentGrouping' and 'Misc' categories with the attached
' descriptions. The constructor stores the view, and every property afterwards reads or writes
' that same view directly. Nothing is cached or copied here, so each getter returns the view's
' current value and each setter changes the view at once. The view must be passed to the
' constructor before any property is touched.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinSchedule

Public Class UltraDayViewAppointmentGroupingProperties
    ''' <summary>
    ''' The only state the class holds. Every member dereferences it without a check, so the
    ''' constructor argument has to be a live view; the Nothing initializer only lasts until the
    ''' constructor runs.
    ''' </summary>
    Private ultraDayView As UltraDayView = Nothing

    ''' <summary>
    ''' Keeps a reference, not a copy, so several wrappers built on one view all read and change
    ''' that view's settings.
    ''' </summary>
    Public Sub New(ByVal ultraDayView As UltraDayView)
        Me.ultraDayView = ultraDayView
    End Sub

    ''' <summary>
    ''' ExpandableObjectConverter lets a property browser expand the Owner into its own properties
    ''' instead of showing one text value. The getter returns whatever Owner object the view holds,
    ''' so edits made through that expanded node act on it.
    ''' </summary>
    <Description("Gets/sets the owner that has the current focus. This, along with the associated CalendarInfo's 'ActiveDay' property, will determine the active column."), Category("AppointmentGrouping"), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Property ActiveOwner() As Infragistics.Win.UltraWinSchedule.Owner
        Get
            Return Me.ultraDayView.ActiveOwner
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinSchedule.Owner)
            ' Passed straight through with no check here; any rule about which owners are
            ' acceptable lives in the view.
            Me.ultraDayView.ActiveOwner = Value
        End Set
    End Property


    <Description("Gets/sets whether columns that separate owners/days can be resized via the user interface."), Category("AppointmentGrouping")> _
    Public Property AllowColumnResizing() As Infragistics.Win.DefaultableBoolean
        Get
            Return Me.ultraDayView.AllowColumnResizing
        End Get
        Set(ByVal Value As Infragistics.Win.DefaultableBoolean)
            Me.ultraDayView.AllowColumnResizing = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only with no setter: it reports the view's final decision, which can differ from
    ''' AllowColumnResizing when that is left at Default, so code asking whether resizing is really
    ''' possible should read this property.
    ''' </summary>
    <Description("Returns true if columns can be resized via the user interface. If AllowColumnResizing is set to Default, Me property will return false if GroupingStyle is set to 'NoGrouping'."), Category("AppointmentGrouping")> _
    Public ReadOnly Property AllowColumnResizingResolved() As Boolean
        Get
            Return Me.ultraDayView.AllowColumnResizingResolved
        End Get
    End Property


    <Description("Gets/sets the type of user interface that is presented to the end user to scroll columns and groups into view."), Category("AppointmentGrouping")> _
    Public Property ColumnScrolling() As DayViewColumnScrolling
        Get
            Return Me.ultraDayView.ColumnScrolling
        End Get
        Set(ByVal Value As DayViewColumnScrolling)
            Me.ultraDayView.ColumnScrolling = Value
        End Set
    End Property

    <Description("Gets/sets whether days are grouped within owners, owners are grouped within days, or appointments for all owners are mixed together."), Category("AppointmentGrouping")> _
    Public Property GroupingStyle() As DayViewGroupingStyle
        Get
            Return Me.ultraDayView.GroupingStyle
        End Get
        Set(ByVal Value As DayViewGroupingStyle)
            Me.ultraDayView.GroupingStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Hands out the view's own collection object rather than building one, and the converter lets
    ''' a property browser expand it.
    ''' </summary>
    <Description("Returns a collection of the columns that are currently being displayed by the control."), Category("AppointmentGrouping"), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public ReadOnly Property InViewColumns() As InViewColumnsCollection
        Get
            Return Me.ultraDayView.InViewColumns
        End Get
    End Property

    <Description("Returns the number of columns that are currently in view"), Category("AppointmentGrouping")> _
    Public ReadOnly Property InViewColumnCount() As Integer
        Get
            Return Me.ultraDayView.InViewColumnCount
        End Get
    End Property

    <Description("Returns the number of groups that are currently in view"), Category("AppointmentGrouping")> _
    Public ReadOnly Property InViewGroupCount() As Integer
        Get
            Return Me.ultraDayView.InViewGroupCount
        End Get
    End Property

    ''' <summary>
    ''' Read-only, like InViewColumnCount and InViewGroupCount; the wrapper offers no way to set any
    ''' of these counts.
    ''' </summary>
    <Description("Returns the number of logical columns, which is equal to the number of visible owners (or 1 if the GroupingStyle property is set to ‘NoGrouping’), multiplied by the number of selected days."), Category("AppointmentGrouping")> _
    Public ReadOnly Property LogicalColumnCount() As Integer
        Get
            Return Me.ultraDayView.LogicalColumnCount
        End Get
    End Property

    ''' <summary>
    ''' The setter forwards 0 unchanged; to learn the limit the view actually applies, read
    ''' MaximumVisibleDaysResolved below.
    ''' </summary>
    <Description("Returns or sets the maximum number of visible days. If set to 0, a maximum of 14 days will be displayed when GroupingStyle is set to 'NoGrouping' (to preserve legacy behavior). Otherwise, no limit is imposed when Me property is set to 0."), Category("AppointmentGrouping")> _
    Public Property MaximumVisibleDays() As Integer
        Get
            Return Me.ultraDayView.MaximumVisibleDays
        End Get
        Set(ByVal Value As Integer)
            Me.ultraDayView.MaximumVisibleDays = Value
        End Set
    End Property

    <Description("Returns the resolved value of the MaximumVisibleDays property."), Category("AppointmentGrouping")> _
    Public ReadOnly Property MaximumVisibleDaysResolved() As Integer
        Get
            Return Me.ultraDayView.MaximumVisibleDaysResolved
        End Get
    End Property

    <Description("Gets/sets the minimumn width (in pixels) of a column."), Category("AppointmentGrouping")> _
    Public Property MinimumColumnWidth() As Integer
        Get
            Return Me.ultraDayView.MinimumColumnWidth
        End Get
        Set(ByVal Value As Integer)
            Me.ultraDayView.MinimumColumnWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' This and PreferredInViewColumnCount are forwarded independently; the wrapper does not
    ''' enforce which one wins, so setting one leaves the other as it was.
    ''' </summary>
    <Description("Gets/sets the preferred width for columns in pixels. This property is ignored if the PreferredInViewColumnCount property is greater than 0. Note: if Me property is greater than 0 the value will get automatically adjusted as the user resizes columns."), Category("AppointmentGrouping")> _
    Public Property PreferredColumnWidth() As Integer
        Get
            Return Me.ultraDayView.PreferredColumnWidth
        End Get
        Set(ByVal Value As Integer)
            Me.ultraDayView.PreferredColumnWidth = Value
        End Set
    End Property

    <Description("Gets/sets the preferred number of columns to display. Note: if Me property is greater than 0 the value will be automatically adjusted as the user resizes columns."), Category("AppointmentGrouping")> _
    Public Property PreferredInViewColumnCount() As Integer
        Get
            Return Me.ultraDayView.PreferredInViewColumnCount
        End Get
        Set(ByVal Value As Integer)
            Me.ultraDayView.PreferredInViewColumnCount = Value
        End Set
    End Property

    <Description("Gets/sets the preferred number of groups to display."), Category("AppointmentGrouping")> _
    Public Property PreferredInViewGroupCount() As Integer
        Get
            Return Me.ultraDayView.PreferredInViewGroupCount
        End Get
        Set(ByVal Value As Integer)
            Me.ultraDayView.PreferredInViewGroupCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Settable as a DefaultableBoolean; ShowOwnerHeaderResolved below gives the Boolean the view
    ''' ends up using.
    ''' </summary>
    <Description("Gets/sets whether headers are displayed for the visible owners."), Category("AppointmentGrouping")> _
    Public Property ShowOwnerHeader() As Infragistics.Win.DefaultableBoolean
        Get
            Return Me.ultraDayView.ShowOwnerHeader
        End Get
        Set(ByVal Value As Infragistics.Win.DefaultableBoolean)
            Me.ultraDayView.ShowOwnerHeader = Value
        End Set
    End Property

    <Description("Returns the resolved value of the ShowOwnerHeader property."), Category("AppointmentGrouping")> _
    Public ReadOnly Property ShowOwnerHeaderResolved() As Boolean
        Get
            Return Me.ultraDayView.ShowOwnerHeaderResolved
        End Get
    End Property

#Region "Misc"

    ''' <summary>
    ''' From here on the category is 'Misc', so a property browser lists these apart from the
    ''' grouping settings.
    ''' </summary>
    <Description("Gets/sets whether a new Appointment is created and placed into edit mode when the user presses the Enter key."), Category("Misc")> _
    Public Property AutoAppointmentCreate() As Boolean
        Get
            Return Me.ultraDayView.AutoAppointmentCreate
        End Get
        Set(ByVal Value As Boolean)
            Me.ultraDayView.AutoAppointmentCreate = Value
        End Set
    End Property

    ''' <summary>
    ''' Forwards the view's enum value unchanged; the wrapper adds no limit on which styles can be
    ''' set.
    ''' </summary>
    <Description("Determines when TimeSlotDescriptorLabels are shown."), Category("Misc")> _
    Public Property TimeSlotDescriptorLabelStyle() As TimeSlotDescriptorLabelStyle
        Get
            Return Me.ultraDayView.TimeSlotDescriptorLabelStyle
        End Get
        Set(ByVal Value As TimeSlotDescriptorLabelStyle)
            Me.ultraDayView.TimeSlotDescriptorLabelStyle = Value
        End Set
    End Property

#End Region 'Misc

End Class
