Namespace Common.AutoCad

''' <summary>Length Units 취득 및 치환</summary>
Friend Class Unit

  ''' <summary>1미터 = 1000mm</summary>
  Public Const Unit_Meter As Double = 1000

  ''' <summary>1피트 = 12인치</summary>
  Public Const Unit_Feet As Double = 12

  ''' <summary>체적 변환 값</summary>
  Public Shared Volume As Double = Math.Pow(Unit.Unit_Meter, 3)

  ''' <summary>면적 변환 값</summary>
  Public Shared Area As Double = Math.Pow(Unit.Unit_Meter, 2)

  ''' <summary>길이 변환 값</summary>
  Private Shared _Length As Double = Unit_Meter

#Region "LUnitType"

  ''' <summary>LUnit 정의</summary>
  Public Enum LUnitType
    ''' <summary>과학식 표기</summary>
    Scientific = 1
    ''' <summary>소수점 표기</summary>
    [Decimal] = 2
    ''' <summary>공학 표기</summary>
    Engineering = 3
    ''' <summary>건축 표기</summary>
    Architectural = 4
    ''' <summary>분수 표기</summary>
    Fractional = 5
  End Enum

#End Region

#Region "길이 변환"

  ''' <summary>길이 변환 값 (mm/m/feet)</summary>
  Public Shared Property Length As Double
    Get
      Return _Length
    End Get
    Set(ByVal Value As Double)
      _Length = Value
      ' Area and Volume follow Length: feet (12) gives 144 and 1728, metric (1000) gives 1,000,000
      ' and 1,000,000,000.
      Area = Math.Pow(_Length, 2)      ' 면적 변환 값
      Volume = Math.Pow(_Length, 3)    ' 체적 변환 값
    End Set
  End Property

  ''' <summary>LUnit에 맞춰 길이 단위를 갱신한다.</summary>
  Public Shared Sub SetLUnitPerDivideValue()
    Try
      Dim Current_LUnit As LUnitType = Unit.GetLUnits

      ' Only Engineering and Architectural switch to the feet factor; every other style, and any
      ' failure, falls back to metric.
      Select Case Current_LUnit
        Case LUnitType.Engineering, LUnitType.Architectural
          Length = Unit.Unit_Feet
        Case Else
          Length = Unit.Unit_Meter
      End Select
    Catch ex As Exception
      Length = Unit.Unit_Meter
    End Try
  End Sub

#End Region

#Region "단위 취득"

  ''' <summary>LUnit 취득</summary>
  Public Shared Function GetLUnits() As LUnitType
    Try
      Dim CurrentDocument As Autodesk.AutoCAD.ApplicationServices.Document

      ' Document 취득
      CurrentDocument = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
      ' With no open document the result is Decimal, which SetLUnitPerDivideValue treats as
      ' metric.
      If CurrentDocument Is Nothing Then Return LUnitType.Decimal ' Document가 없을 경우 Default Unit 설정

      ' LUNITS values 1 to 5 match the enum members one to one.
      Return CType(CurrentDocument.Database.Lunits, LUnitType)
    Catch ex As Exception

      Return LUnitType.Decimal
    End Try
  End Function

#End Region


End Class

End Namespace
