Option Compare Text

''' <summary>
''' Typed view of a "PO_I" record over FitsData with the same field-name mapping as PO_H; SourceID,
''' OrderType and OrderNo use the same field names as in PO_H.
''' </summary>
Public Class PO_I
  Inherits FitsData

  ''' <summary>
  ''' Each constructor passes the fixed table name "PO_I" to FitsData.
  ''' </summary>
  Public Sub New()
    MyBase.New("PO_I")
  End Sub

  Public Sub New(ByVal pCnt As FitsConnection)
    MyBase.New("PO_I", pCnt)
  End Sub

  Public Sub New(ByVal pRS As FitsRS)
    MyBase.New("PO_I", pRS)
  End Sub

  '來源編號

  Public Property SourceID As String
    Set(value As String)
      Me("SourceID") = value
    End Set
    Get
      Return Me("SourceID")
    End Get
  End Property

  '单别

  Public Property OrderType As String
    Set(value As String)
      Me("OrderType") = value
    End Set
    Get
      Return Me("OrderType")
    End Get
  End Property

  '单号

  Public Property OrderNo As String
    Set(value As String)
      Me("OrderNo") = value
    End Set
    Get
      Return Me("OrderNo")
    End Get
  End Property

  Public Property OrderDate As String
    Set(value As String)
      Me("OrderDate") = value
    End Set
    Get
      ' Same empty and IsDate checks as PO_H.OrderDate, then formatted with gCalendar.
      Dim tmp As String = Me("OrderDate")
      If tmp = "" Then Return ""
      If Not IsDate(tmp) Then Return ""
      Return Format(CVDate(tmp), gCalendar)
    End Get
  End Property

  ''' <summary>
  ''' Raw OrderDate text, unlike the formatted OrderDate getter.
  ''' </summary>
  Public Function GetOrderDate() As String
    Return Me("OrderDate")
  End Function

  '区域

  Public Property AreaCode As String
    Set(value As String)
      Me("AreaCode") = value
    End Set
    Get
      Return Me("AreaCode")
    End Get
  End Property

  '配送日期

  Public Property ShipDate As String
    Set(value As String)
      Me("ShipDate") = value
    End Set
    Get
      Dim tmp As String = Me("ShipDate")
      If tmp = "" Then Return ""
      If Not IsDate(tmp) Then Return ""
      Return Format(CVDate(tmp), gCalendar)
    End Get
  End Property

  ''' <summary>
  ''' Raw ShipDate text, unlike the formatted ShipDate getter.
  ''' </summary>
  Public Function GetShipDate() As String
    Return Me("ShipDate")
  End Function


  '配送时间

  Public Property ShipTime As String
    Set(value As String)
      Me("ShipTime") = value
    End Set
    Get
      Return Me("ShipTime")
    End Get
  End Property

  '付款方式

  Public Property PayType As String
    Set(value As String)
      Me("PayType") = value
    End Set
    Get
      Return Me("PayType")
    End Get
  End Property

  '流水号

  Public Property ListNo As Long
    Set(value As Long)
      Me("ListNo") = value
    End Set
    Get
      ' Val gives a Double that is converted to Long by rounding to the nearest even integer:
      ' "2.5" reads as 2, "3.5" as 4 and "7x" as 7.
      Return Val(Me("ListNo"))
    End Get
  End Property

  '行号

  Public Property TypeNo As Long
    Set(value As Long)
      Me("TypeNo") = value
    End Set
    Get
      ' TypeNo follows the same Val and rounding rules as ListNo.
      Return Val(Me("TypeNo"))
    End Get
  End Property

  '名称

  Public Property TypeName As String
    Set(value As String)
      Me("TypeName") = value
    End Set
    Get
      Return Me("TypeName")
    End Get
  End Property

  '品项名称

  Public Property ItemName As String
    Set(value As String)
      Me("ItemName") = value
    End Set
    Get
      Return Me("ItemName")
    End Get
  End Property

  '单价

  Public Property Price As Decimal
    Set(value As Decimal)
      Me("Price") = value
    End Set
    Get
      ' Price goes through Val, so "1,200" reads as 1 and "" as 0.
      Return Val(Me("Price"))
    End Get
  End Property

  '价格类型

  Public Property PriceType As String
    Set(value As String)
      Me("PriceType") = value
    End Set
    Get
      Return Me("PriceType")
    End Get
  End Property
  '价格上限
  Public Property PriceCap As String
    Set(value As String)
      ' PriceCap is kept as text, not parsed like Price, so comparing it with Price needs an
      ' explicit conversion.
      Me("PriceCap") = value
    End Set
    Get
      Return Me("PriceCap")
    End Get
  End Property

  '数量

  Public Property Qty As Long
    Set(value As Long)
      Me("Qty") = value
    End Set
    Get
      ' Qty uses the same Long rounding as ListNo, so a fractional quantity loses its fraction on
      ' read.
      Return Val(Me("Qty"))
    End Get
  End Property

  '金额

  Public Property Amt As Decimal
    Set(value As Decimal)
      Me("Amt") = value
    End Set
    Get
      ' Amt is read on its own; nothing here keeps it equal to Price times Qty.
      Return Val(Me("Amt"))
    End Get
  End Property

  '配颜值

  Public Property KPType As String
    Set(value As String)
      Me("KPType") = value
    End Set
    Get
      Return Me("KPType")
    End Get
  End Property

  '品项对番号

  Public Property ItemType As String
    Set(value As String)
      Me("ItemType") = value
    End Set
    Get
      Return Me("ItemType")
    End Get
  End Property

  '品项代号

  Public Property ItemCode As String
    Set(value As String)
      Me("ItemCode") = value
    End Set
    Get
      Return Me("ItemCode")
    End Get
  End Property

  '删除标记

  Public Property DelMark As String
    Set(value As String)
      Me("DelMark") = value
    End Set
    Get
      Return Me("DelMark")
    End Get
  End Property

  '机号

  Public Property POSID As String
    Set(value As String)
      Me("POSID") = value
    End Set
    Get
      Return Me("POSID")
    End Get
  End Property

  '更新人员

  Public Property UpdUserID As String
    Set(value As String)
      Me("UpdUserID") = value
    End Set
    Get
      Return Me("UpdUserID")
    End Get
  End Property

  '备注

  Public Property Remark As String
    Set(value As String)
      Me("Remark") = value
    End Set
    Get
      Return Me("Remark")
    End Get
  End Property

  '人员

  Public Property UserID As String
    Set(value As String)
      Me("UserID") = value
    End Set
    Get
      Return Me("UserID")
    End Get
  End Property

  '门店

  Public Property StoreID As String
    Set(value As String)
      Me("StoreID") = value
    End Set
    Get
      Return Me("StoreID")
    End Get
  End Property

End Class
