''' <summary>
''' Holds a serializable set of default settings: five path presets in def_cpp and one preset each
''' for solids, curbs, rollers, legs and the main form. The constructor fills in nearly every
''' preset, and the few fields it skips keep their zero values. The class and each nested structure
''' carry Serializable, so the whole object can be serialized in one pass. Colors are kept as name
''' strings rather than Color values, except the two form colors.
''' </summary>
<Serializable()> _
Public Class Defaults
    ''' <summary>
    ''' Bound 4 gives five elements, indices 0 to 4, and the constructor fills all of them.
    ''' </summary>
    Public def_cpp(4) As dpath
    <Serializable()> _
    Structure dpath
        Public w As Double
        Public l As Double
        Public h As Double
        Public linethickness As Integer
        Public shadowdist As Double
        Public arrow As Double
        Public outline As Boolean
        Public color As String
        ''' <summary>
        ''' No preset sets v, so each keeps the enum's zero value, View.LargeIcon.
        ''' </summary>
        Public v As System.Windows.Forms.View
    End Structure
    <Serializable()> _
    Structure dsolid
        Public h As Double
        Public detail As String
        Public color As String
    End Structure

    <Serializable()> _
    Structure dcurb
        Public w As Double
        Public h As Double
        Public detail As String
        Public color As String
    End Structure

    <Serializable()> _
    Structure droller
        Public l As Double
        Public h As Double
        Public m_interval As Double
        Public color As String

    End Structure

    <Serializable()> _
Structure dleg
        Public w As Double
        Public l As Double
        Public m_interval As Double
        Public color As String
    End Structure

    <Serializable()> _
    Structure dform
        Public savewh As Boolean
        Public drawfloor As Boolean
        Public solidfloor As Boolean
        Public movewire As Boolean
        Public loadlastfile As Boolean
        Public x As Integer
        Public y As Integer
        Public w As Integer
        Public h As Integer
        Public splitposition As Integer
        Public viewcolor As System.Drawing.Color
        Public floorcolor As System.Drawing.Color
        ''' <summary>
        ''' The constructor leaves this Nothing, so it holds no array until something assigns one.
        ''' </summary>
        Public customcolors As Integer()
    End Structure
    Public defsolid As dsolid
    Public defcurb As dcurb
    Public defroller As droller
    Public defleg As dleg
    Public defform As dform
    Public Sub New()
        ' movewire, savewh and loadlastfile start True; the floor flags start False and the
        ' position and size fields start at zero.
        defform.movewire = True
        defform.savewh = True
        defform.loadlastfile = True
        def_cpp(0).w = 4
        def_cpp(0).l = 15
        def_cpp(0).h = 5
        def_cpp(0).linethickness = 1
        def_cpp(0).arrow = 0.75
        def_cpp(0).outline = True
        def_cpp(0).color = "Orange"
        def_cpp(0).shadowdist = 0.01
        ' Presets 1 and 3 have zero width and height and only a length of 15, while presets 0, 2
        ' and 4 set all three sizes.
        def_cpp(1).w = 0
        def_cpp(1).l = 15
        def_cpp(1).h = 0
        def_cpp(1).linethickness = 1
        def_cpp(1).arrow = 0.75
        def_cpp(1).outline = True
        def_cpp(1).color = "Purple"
        def_cpp(1).shadowdist = 0.01
        def_cpp(3).w = 0
        def_cpp(3).l = 15
        def_cpp(3).h = 0
        def_cpp(3).linethickness = 1
        def_cpp(3).arrow = 0.75
        def_cpp(3).outline = True
        def_cpp(3).color = "Yellow"
        def_cpp(3).shadowdist = 0.01

        def_cpp(2).w = 5
        def_cpp(2).l = 30
        def_cpp(2).h = 15
        def_cpp(2).linethickness = 1
        def_cpp(2).arrow = 0.75
        def_cpp(2).outline = True
        def_cpp(2).color = "LtBlue"
        def_cpp(2).shadowdist = 0.01
        def_cpp(4).w = 10
        def_cpp(4).l = 20
        def_cpp(4).h = 10
        def_cpp(4).linethickness = 1
        def_cpp(4).arrow = 0.75
        def_cpp(4).outline = True
        def_cpp(4).color = "Blue"
        def_cpp(4).shadowdist = 0.01

        ' Solid and curb presets share the coarse detail level; curbs are 0.25 wide and 0.5 high.
        defsolid.h = 0.25
        defsolid.detail = "coarse"
        defsolid.color = "Yellow"

        defcurb.w = 0.25
        defcurb.h = 0.5
        defcurb.detail = "coarse"
        defcurb.color = "LtGray"

        ' Rollers and legs share the DkGray color and differ mainly in m_interval, 0.5 against 5.
        defroller.l = 0.2
        defroller.h = 0.2
        defroller.m_interval = 0.5
        defroller.color = "DkGray"

        defleg.w = 0.25
        defleg.l = 0.25
        defleg.m_interval = 5
        defleg.color = "DkGray"
    End Sub
End Class
