' Declares three nested enumerations for this partial class: calculation kinds, reinforcement
' kinds and a sort direction, each given explicit integer values starting at zero.
Imports System.Security.Cryptography.X509Certificates
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Customization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Nordato.SolProject.Common
Imports Nordato.SolProject.Common.Database
Imports Nordato.SolProject.Common.Geometry
Imports Nordato.SolProject.Common.Utility
Imports Nordato.SolProject.Common.Utility.Math
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.Common.Utility.Math
Imports Geometry = Autodesk.AutoCAD.Geometry


Namespace RalriLia
Partial Class cCmd_WriteTextLineOnRectCenter
    ''' <summary>
    ''' The explicit values 0 to 3 fix each member's numeric form, so code that stores or compares
    ''' these as integers does not depend on declaration order.
    ''' </summary>
    Friend Enum CalcType
        Line = 0
        Block = 1
        AttachedLine = 2
        Text = 3
    End Enum


    Public Enum ReinforceKind
        Window = 0
        Door = 1
    End Enum


    ''' <summary>
    ''' Descending is 0, so a field of this type left at its default value means descending order.
    ''' </summary>
    Private Enum _SortMethod
        Descending = 0
        Ascending = 1
    End Enum
End Class
End Namespace
