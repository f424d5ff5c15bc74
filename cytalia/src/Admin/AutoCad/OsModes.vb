Namespace Admin.AutoCad
''' <summary>
''' Object snap modes (OSMODE) passed to Common.AutoCad.Util.SetOSMODE.
''' </summary>
Public Enum OsModes As Short
    None = 0
End Enum
End Namespace
