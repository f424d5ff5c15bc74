' Indexes AutoCAD entities by the rounded corners of their geometric extents and finds which of
' them lie wholly inside an axis-aligned box. The constructor derives a rounding step from the
' given unit, and each Add files an entity under its rounded lower corner key and its rounded
' upper corner key. SelectEntities scans the keys and keeps the buckets whose key falls in the box
' rounded the same way. It then tests each entity's real corners and drops repeats. SearchCount
' reports how many entities the latest selection returned.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Common.AutoCad
    Friend Class EntitySelector2d

#Region "＜メンバー変数＞"
        '検索回数
        Private _SearchCount As Integer

        '有効小数点位置
        Private ReadOnly _RoundDecPoint As Integer

        '座標精度
        Private ReadOnly _PointUnit As Double

        'エンティティ
        Private ReadOnly _EntityDict As Dictionary(Of Point2d, List(Of _Entity))
#End Region

#Region "＜プロパティ＞"
        '検索回数
        Public ReadOnly Property SearchCount As Integer
            Get
                Return _SearchCount
            End Get
        End Property
#End Region

#Region "＜コンストラクタ＞"
        '''<summary>
        '''コンストラクタ
        '''</summary>
        '''<param name="EntityList">エンティティリスト</param>
        '''<param name="PointUnit">座標精度</param>
        Public Sub New(ByVal EntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity), ByVal PointUnit As Double)
            ' The unit becomes 1 followed by one zero fewer than the number of characters in the
            ' text of its absolute value. For example 100 has three characters and gives 100,
            ' while 0.01 has four characters and gives 1000.
            Me._PointUnit = Double.Parse(1 & StrDup(Math.Abs(PointUnit).ToString.Length - 1, "0"))
            ' The digit position is the negated length of the unit's text, so a unit of 100 gives
            ' -3; Round passes this value to MathF.Round.
            Me._RoundDecPoint = -Me._PointUnit.ToString.Length
            Me._EntityDict = New Dictionary(Of Point2d, List(Of _Entity))
            ' A Nothing list gives an empty index, and entities can still be filed later through
            ' Add.
            If EntityList IsNot Nothing Then
                Me.Add(EntityList)
            End If
        End Sub
#End Region

#Region "＜メンバー関数＞"
        '''<summary>
        '''エンティティを追加
        '''</summary>
        '''<param name="Entity">対象のエンティティ</param>
        Public Sub Add(ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
            ' The extents are read once here, so moving or editing the entity afterwards changes
            ' neither its keys nor the corners tested during selection.
            Dim Item As New _Entity(Entity)
            Dim RoundedCorner = Round(Item.MinPoint, Me._RoundDecPoint)
            If Me._EntityDict.ContainsKey(RoundedCorner) Then
                Me._EntityDict(RoundedCorner).Add(Item)
            Else
                Me._EntityDict.Add(RoundedCorner, New List(Of _Entity) From {Item})
            End If
            ' The same item is also filed under its upper corner. When both corners round to one
            ' key, that list holds it twice, and SelectEntities screens out the repeat.
            RoundedCorner = Round(Item.MaxPoint, Me._RoundDecPoint)
            If Me._EntityDict.ContainsKey(RoundedCorner) Then
                Me._EntityDict(RoundedCorner).Add(Item)
            Else
                Me._EntityDict.Add(RoundedCorner, New List(Of _Entity) From {Item})
            End If
        End Sub

        '''<summary>
        '''エンティティを追加
        '''</summary>
        '''<param name="EntityList">対象のエンティティリスト</param>
        Public Sub Add(ByVal EntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity))
            ' Entities are filed one at a time in list order, each under its two corner keys.
            For Each Item In EntityList
                Me.Add(Item)
            Next
        End Sub

        '''<summary>
        '''エンティティを選択
        '''</summary>
        '''<param name="MinPoint">エレメントの頂点（座標（X小、Y小））</param>
        '''<param name="MaxPoint">エレメントの頂点（座標（X大、Y大））</param>
        Public Function SelectEntities(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
            ' The count is reset on each call, so it covers only this selection and ends equal to
            ' the number of entities returned.
            Me._SearchCount = 0
            Dim Dict As New Dictionary(Of Autodesk.AutoCAD.DatabaseServices.Entity, Boolean)
            ' Keys are corners rounded like the box corners here, so a corner inside the box has
            ' its key inside the rounded box.
            Dim KeyMinPoint = Round(MinPoint, Me._RoundDecPoint)
            Dim KeyMaxPoint = Round(MaxPoint, Me._RoundDecPoint)
            For Each Keyval In Me._EntityDict
                ' A whole bucket is skipped unless its key lies in the rounded box. The exact test
                ' on both real corners follows.
                If Me.ContainsPoint(New Point3d(KeyMinPoint.X, KeyMinPoint.Y, 0), New Point3d(KeyMaxPoint.X, KeyMaxPoint.Y, 0), Keyval.Key) Then
                    For Each Item In Keyval.Value
                        ' An entity is kept only when both real corners lie in the box, bounds
                        ' included, so it must be wholly enclosed. An entity reached through both
                        ' of its keys is caught by the ContainsKey test and counted once.
                        If Me.ContainsPoint(MinPoint, MaxPoint, Item.MinPoint) _
                       AndAlso Me.ContainsPoint(MinPoint, MaxPoint, Item.MaxPoint) _
                       AndAlso Not Dict.ContainsKey(Item.Entity) Then
                            Dict.Add(Item.Entity, True)
                            Me._SearchCount += 1
                        End If
                    Next
                End If
            Next
            ' The dictionary's keys are the distinct matching entities; the Boolean values carry
            ' no meaning.
            Return Dict.Keys.ToList
        End Function

        '''<summary>
        '''丸め処理
        '''</summary>
        '''<param name="Point">座標点</param>
        '''<param name="DecPoint">小数点位置</param>
        '''<returns></returns>
        Private Shared Function Round(ByVal Point As Point3d, ByVal DecPoint As Integer) As Point2d
            Return New Point2d(Round(Point.X, DecPoint), Round(Point.Y, DecPoint))
        End Function

        '''<summary>
        '''丸め処理
        '''</summary>
        '''<param name="Value">値</param>
        '''<param name="DecPoint">小数点位置</param>
        '''<returns></returns>
        Private Shared Function Round(ByVal Value As Double, ByVal DecPoint As Integer) As Double
            ' The value is converted to Decimal and then rounded down at the given position. A
            ' Double outside Decimal's range makes CDec throw an OverflowException.
            Return CDbl(MathF.Round(CDec(Value), DecPoint, MathF.RoundMode.RoundDown))
        End Function

        '''<summary>
        '''キー値包括判定
        '''</summary>
        '''<param name="BoxMinPoint">エレメントの頂点（座標（X小、Y小））</param>
        '''<param name="BoxMaxPoint">エレメントの頂点（座標（X大、Y大））</param>
        '''<param name="CheckPoint">判定したい座標と角度</param>
        '''<returns></returns>
        Public Function ContainsPoint(ByVal BoxMinPoint As Point3d, ByVal BoxMaxPoint As Point3d, ByVal CheckPoint As Point3d) As Boolean
            ' Bounds are inclusive and Z is ignored. If the box minimum exceeds the maximum on
            ' either axis, no point is contained.
            Return BoxMinPoint.X <= CheckPoint.X AndAlso BoxMinPoint.Y <= CheckPoint.Y _
                AndAlso BoxMaxPoint.X >= CheckPoint.X AndAlso BoxMaxPoint.Y >= CheckPoint.Y
        End Function

        '''<summary>
        '''キー値包括判定
        '''</summary>
        '''<param name="BoxMinPoint">エレメントの頂点（座標（X小、Y小））</param>
        '''<param name="BoxMaxPoint">エレメントの頂点（座標（X大、Y大））</param>
        '''<param name="CheckPoint">判定したい座標と角度</param>
        '''<returns></returns>
        Public Function ContainsPoint(ByVal BoxMinPoint As Point3d, ByVal BoxMaxPoint As Point3d, ByVal CheckPoint As Point2d) As Boolean
            ' The same inclusive XY test is applied to a Point2d, which is how dictionary keys are
            ' checked against the rounded box.
            Return BoxMinPoint.X <= CheckPoint.X AndAlso BoxMinPoint.Y <= CheckPoint.Y _
                AndAlso BoxMaxPoint.X >= CheckPoint.X AndAlso BoxMaxPoint.Y >= CheckPoint.Y
        End Function
#End Region

#Region "＜内部クラス＞"
        '''<summary>
        '''エンティティ情報モデル
        '''</summary>
        Private Class _Entity
            ''' <summary>
            ''' The entity is kept alongside its cached extents so that selection can return it and
            ''' use it to detect repeats.
            ''' </summary>
            Public Entity As Autodesk.AutoCAD.DatabaseServices.Entity
            Public Property MinPoint As Point3d
            Public Property MaxPoint As Point3d

            Public Sub New(ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
                Me.Entity = Entity
                Me.MinPoint = Entity.GeometricExtents.MinPoint
                Me.MaxPoint = Entity.GeometricExtents.MaxPoint
            End Sub
        End Class
#End Region

    End Class
End Namespace
