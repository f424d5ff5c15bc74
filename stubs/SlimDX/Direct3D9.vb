' Stand-in for SlimDX.Direct3D9 (not SlimDX, no Direct3D): a device that accepts the viewer's calls and draws nothing,
' surfaces that only know their size, and the enumerations the viewer names.
Namespace SlimDX.Direct3D9

    Public Enum DeviceType
        Hardware = 1
        Reference = 2
    End Enum

    <Flags>
    Public Enum CreateFlags
        None = 0
        SoftwareVertexProcessing = &H20
        HardwareVertexProcessing = &H40
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

    Public Enum PresentInterval
        Immediate = &H80000000
    End Enum

    Public Enum MultisampleType
        None = 0
    End Enum

    <Flags>
    Public Enum ClearFlags
        Target = 1
    End Enum

    Public Enum PrimitiveType
        LineList = 2
        LineStrip = 3
    End Enum

    Public Enum RenderState
        Lighting = 137
        Clipping = 136
    End Enum

    Public Enum TransformState
        World = 256
    End Enum

    <Flags>
    Public Enum VertexFormat
        Position = 2
        Diffuse = &H40
    End Enum

    Public Enum Format
        X8R8G8B8 = 22
    End Enum

    Public Enum Filter
        None = 1
    End Enum

    Public Class Direct3D
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PresentParameters
        Public Property Windowed As Boolean
        Public Property SwapEffect As SwapEffect
        Public Property PresentationInterval As PresentInterval
        Public Property BackBufferCount As Integer
        Public Property BackBufferWidth As Integer
        Public Property BackBufferHeight As Integer
    End Class

    ''' <summary>Keeps the state it is given (back buffer size, render states, transform, vertex format) and draws nothing.</summary>
    Public Class Device
        Implements IDisposable
        Private _Params As PresentParameters
        Private _Target As Surface
        Private ReadOnly _States As New Dictionary(Of RenderState, Boolean)
        Private ReadOnly _Transforms As New Dictionary(Of TransformState, Matrix)

        ''' <summary>
        ''' Ignores the Direct3D object, adapter, device type, window handle and flags and keeps
        ''' only the back-buffer size, whereas SlimDX's constructor creates a Direct3D 9 device for
        ''' that window.
        ''' </summary>
        Public Sub New(Direct3D As Direct3D, Adapter As Integer, DeviceType As DeviceType, ControlHandle As IntPtr, CreateFlags As CreateFlags, PresentParameters As PresentParameters)
            Reset(PresentParameters)
        End Sub

        Public Property VertexFormat As VertexFormat
        Public ReadOnly Property Disposed As Boolean

        Public Sub Reset(PresentParameters As PresentParameters)
            _Params = PresentParameters
            _Target = New Surface(PresentParameters.BackBufferWidth, PresentParameters.BackBufferHeight, Format.X8R8G8B8)
        End Sub

        Public Function GetRenderTarget(Index As Integer) As Surface
            Return _Target
        End Function

        Public Sub SetRenderTarget(Index As Integer, Target As Surface)
            _Target = Target
        End Sub

        Public Sub SetRenderState(State As RenderState, Value As Boolean)
            _States(State) = Value
        End Sub

        Public Sub SetTransform(State As TransformState, Value As Matrix)
            _Transforms(State) = Value
        End Sub

        Public Sub Clear(Flags As ClearFlags, Color As System.Drawing.Color, ZDepth As Single, Stencil As Integer)
        End Sub

        Public Sub BeginScene()
        End Sub

        Public Sub EndScene()
        End Sub

        ''' <summary>
        ''' Shows nothing here, unlike SlimDX, where Present puts the back buffer on the device's
        ''' window.
        ''' </summary>
        Public Sub Present()
        End Sub

        Public Sub DrawUserPrimitives(Of T As Structure)(PrimitiveType As PrimitiveType, PrimitiveCount As Integer, Data As T())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _Disposed = True
        End Sub
    End Class

    Public Structure SurfaceDescription
        Public Width As Integer, Height As Integer, Format As Format
    End Structure

    Public Class Surface
        Implements IDisposable

        Friend Sub New(Width As Integer, Height As Integer, Format As Format)
            Description = New SurfaceDescription With {.Width = Width, .Height = Height, .Format = Format}
        End Sub

        Public ReadOnly Property Description As SurfaceDescription

        Public Shared Function CreateRenderTarget(Device As Device, Width As Integer, Height As Integer, Format As Format,
                                                  MultisampleType As MultisampleType, MultisampleQuality As Integer, Lockable As Boolean) As Surface
            Return New Surface(Width, Height, Format)
        End Function

        ''' <summary>
        ''' Copies nothing into Destination, unlike SlimDX, where this loads Destination from Source
        ''' with the given filter.
        ''' </summary>
        Public Shared Sub FromSurface(Destination As Surface, Source As Surface, Filter As Filter, ColorKey As Integer)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Font
        Implements IDisposable

        Public Sub New(Device As Device, Font As System.Drawing.Font)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
