' Stand-in for Infragistics' schedule views (not to be had here): only the members 005's grouping
' properties use. The views are plain controls that keep the settings; they show no calendar and no
' owners, so what they report in view is empty, and the resolved values follow the settings.
Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinSchedule
    ''' <summary>A person or resource whose appointments a view groups.</summary>
    Public Class Owner
    End Class

    Public Enum DayViewGroupingStyle
        NoGrouping
        DatesWithinOwners
        OwnersWithinDates
    End Enum

    Public Enum DayViewColumnScrolling
        None
        ScrollBar
    End Enum

    Public Enum TimeSlotDescriptorLabelStyle
        [Default]
        None
    End Enum

    Public Enum OwnerDisplayStyle
        Merged
        Separate
    End Enum

    Public Enum OwnerNavigationStyle
        None
        ScrollBar
    End Enum

    Public Enum TimelineViewOwnerGroupingStyle
        Merged
        Separate
    End Enum

    Public Class InViewColumnsCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of Object)

        ''' <summary>
        ''' The wrapped list is created empty here and nothing adds to it, so this stub's day view
        ''' never reports a column in view, unlike Infragistics' UltraDayView, where the collection
        ''' holds the columns the view is showing.
        ''' </summary>
        Friend Sub New()
            MyBase.New(New List(Of Object)())
        End Sub
    End Class

    Public Class UltraDayView
        Inherits Control

        Public Property ActiveOwner As Owner
        Public Property AllowColumnResizing As DefaultableBoolean
        Public Property ColumnScrolling As DayViewColumnScrolling
        Public Property GroupingStyle As DayViewGroupingStyle
        Public Property MaximumVisibleDays As Integer
        Public Property MinimumColumnWidth As Integer
        Public Property PreferredColumnWidth As Integer
        Public Property PreferredInViewColumnCount As Integer
        Public Property PreferredInViewGroupCount As Integer
        Public Property ShowOwnerHeader As DefaultableBoolean
        Public Property AutoAppointmentCreate As Boolean = True
        Public Property TimeSlotDescriptorLabelStyle As TimeSlotDescriptorLabelStyle
        Public ReadOnly Property InViewColumns As New InViewColumnsCollection()

        ''' <summary>Default allows resizing unless the days are not grouped.</summary>
        Public ReadOnly Property AllowColumnResizingResolved As Boolean
            Get
                If AllowColumnResizing = DefaultableBoolean.Default Then Return GroupingStyle <> DayViewGroupingStyle.NoGrouping
                Return AllowColumnResizing = DefaultableBoolean.True
            End Get
        End Property

        Public ReadOnly Property ShowOwnerHeaderResolved As Boolean
            Get
                If ShowOwnerHeader = DefaultableBoolean.Default Then Return GroupingStyle <> DayViewGroupingStyle.NoGrouping
                Return ShowOwnerHeader = DefaultableBoolean.True
            End Get
        End Property

        ''' <summary>0 means 14 days without grouping, and no limit (0) with it.</summary>
        Public ReadOnly Property MaximumVisibleDaysResolved As Integer
            Get
                If MaximumVisibleDays = 0 AndAlso GroupingStyle = DayViewGroupingStyle.NoGrouping Then Return 14
                Return MaximumVisibleDays
            End Get
        End Property

        Public ReadOnly Property InViewColumnCount As Integer
            Get
                Return InViewColumns.Count
            End Get
        End Property

        Public ReadOnly Property InViewGroupCount As Integer
            Get
                ' This stub always gives 0, whatever the grouping, unlike Infragistics'
                ' UltraDayView, which counts the groups of dates or owners it is showing.
                Return 0
            End Get
        End Property

        ''' <summary>No owners and no selected days are shown, so one column without grouping, else none.</summary>
        Public ReadOnly Property LogicalColumnCount As Integer
            Get
                ' In this stub the grouping style alone decides the count, giving 1 without
                ' grouping and 0 with it, unlike Infragistics' UltraDayView, which counts from the
                ' days and owners it shows.
                Return If(GroupingStyle = DayViewGroupingStyle.NoGrouping, 1, 0)
            End Get
        End Property
    End Class

    Public Class UltraMonthViewSingleBase
        Inherits Control

        Public Property ActiveOwner As Owner
        Public Property MaximumOwnersInView As Integer
        Public Property OwnerDisplayStyle As OwnerDisplayStyle
        Public Property OwnerNavigationStyle As OwnerNavigationStyle
        Public Property ShowOwnerHeader As DefaultableBoolean

        Public ReadOnly Property ShowOwnerHeaderResolved As Boolean
            Get
                If ShowOwnerHeader = DefaultableBoolean.Default Then Return OwnerDisplayStyle = OwnerDisplayStyle.Separate
                Return ShowOwnerHeader = DefaultableBoolean.True
            End Get
        End Property
    End Class

    Public Class UltraTimelineView
        Inherits Control

        Public Property ActiveOwner As Owner
        Public Property MaximumOwnersInView As Integer
        Public Property OwnerGroupingStyle As TimelineViewOwnerGroupingStyle
        Public Property OwnerHeadersVisible As DefaultableBoolean

        Public ReadOnly Property OwnerHeadersVisibleResolved As Boolean
            Get
                If OwnerHeadersVisible = DefaultableBoolean.Default Then Return OwnerGroupingStyle = TimelineViewOwnerGroupingStyle.Separate
                Return OwnerHeadersVisible = DefaultableBoolean.True
            End Get
        End Property
    End Class
End Namespace
