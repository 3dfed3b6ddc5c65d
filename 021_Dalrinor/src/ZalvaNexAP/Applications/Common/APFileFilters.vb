' Holds filter strings for file dialogs. Each filter is made of "description|pattern" pairs, and
' patterns within one pair are separated by semicolons. With a private constructor and
' NotInheritable, the class is only a container for constants.
Namespace ZalvaNexAP.Applications.Common
    Public NotInheritable Class APFileFilters
        '
        ' GUI File filters
        '
        Public Const GRAPHICS As String = "Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg"
        Public Const COLORSCHEME As String = "Color Scheme (*.gvs)|*.gvs"
        Public Const APCOMPARE_COLORSCHEME As String = "Color Scheme (*.apcs)|*.apcs"
        Public Const GANTTFILES As String = "Gantt Files (*.gvr; *.gnt)|*.gvr; *.gnt"
        ''' <summary>
        ''' Gives two dialog choices: text files only, or all files.
        ''' </summary>
        Public Const TEXTFILES As String = "Text Files (*.txt)|*.txt|All files (*.*)|*.*"
        Public Const SCHEDFILES As String = "Schedule Files (*.sched)|*.sched|All files (*.*)|*.*"
        Public Const SCHEDFILE As String = "Schedule Files (*.schedule)|*.schedule|Schedule Files (*.sch)|*.sch"

        ''' <summary>
        ''' Lists options.def as a file name rather than a wildcard, so only files with that exact
        ''' name match.
        ''' </summary>
        Public Const AP_MODEL_FILES As String = "Model files (*.xmd; *.xmdx; options.def)|*.xmd; *.xmdx; options.def"

        Public Const AM_ALL_MODEL_FILES As String = "Model files (*.mod; model.amo)|*.mod; model.amo"
        Public Const AM_NEW_MODEL_FILES As String = "Model files (*.mod)|*.mod"

        Private Sub New()
            ' hide ctor in code docs
        End Sub
    End Class
End Namespace
