Option Compare Text


''' <summary>
''' Typed view of a "PO_H" record: every property reads and writes the field of the same name
''' through the default indexer inherited from FitsData, so renaming a property does not rename the
''' stored field.
''' </summary>
Public Class PO_H
  Inherits FitsData

  ''' <summary>
  ''' Each constructor passes the fixed table name "PO_H" to FitsData, alone or with a
  ''' FitsConnection or FitsRS.
  ''' </summary>
  Public Sub New()
    MyBase.New("PO_H")
  End Sub

  Public Sub New(ByVal pCnt As FitsConnection)
    MyBase.New("PO_H", pCnt)
  End Sub

  Public Sub New(ByVal pRS As FitsRS)
    MyBase.New("PO_H", pRS)
  End Sub

  '來源編號
  Public Property SourceID As String
    Set(value As String)
      Me("SourceID") = value
    End Set
    Get
      ' Plain pass-through of whatever the indexer returns, with no trimming or formatting; most
      ' properties below follow this pattern.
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

  '下单日期
  Public Property OrderDate As String
    Set(value As String)
      Me("OrderDate") = value
    End Set
    Get
      ' Empty or non-date text gives "" instead of an error; a valid date is reformatted with the
      ' gCalendar pattern, so the getter can differ from what the setter stored.
      Dim tmp As String = Me("OrderDate")
      ' A Nothing field also compares equal to "" in Visual Basic, so it takes this branch too.
      If tmp = "" Then Return ""
      If Not IsDate(tmp) Then Return ""
      ' IsDate and CVDate both parse with the current culture, so the same stored text can give a
      ' date on one machine and "" on another.
      Return Format(CVDate(tmp), gCalendar)
    End Get
  End Property

  ''' <summary>
  ''' Returns the stored text unchanged, so a value IsDate rejects comes back here while OrderDate
  ''' gives "".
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

  '客人姓名
  Public Property CustName As String
    Set(value As String)
      Me("CustName") = value
    End Set
    Get
      Return Me("CustName")
    End Get
  End Property

  '客人编号
  Public Property VIPNo As String
    Set(value As String)
      Me("VIPNo") = value
    End Set
    Get
      Return Me("VIPNo")
    End Get
  End Property

  '地址
  Public Property Addr As String
    Set(value As String)
      Me("Addr") = value
    End Set
    Get
      Return Me("Addr")
    End Get
  End Property

  '电话1
  Public Property TEL1 As String
    Set(value As String)
      Me("TEL1") = value
    End Set
    Get
      Return Me("TEL1")
    End Get
  End Property

  '电话2
  Public Property TEL2 As String
    Set(value As String)
      Me("TEL2") = value
    End Set
    Get
      Return Me("TEL2")
    End Get
  End Property

  'UBNo 

  Public Property UBNo As String
    Set(value As String)
      Me("UBNo") = value
    End Set
    Get
      Return Me("UBNo")
    End Get
  End Property

  Public Property INVCustName As String
    Set(value As String)
      Me("INVCustName") = value
    End Set
    Get
      Return Me("INVCustName")
    End Get
  End Property

  '发票类型
  Public Property INVType As String
    Set(value As String)
      Me("INVType") = value
    End Set
    Get
      Return Me("INVType")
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

  '配送日期
  Public Property ShipDate As String
    Set(value As String)
      Me("ShipDate") = value
    End Set
    Get
      ' Same rules as OrderDate: empty or unparseable text gives "", otherwise the gCalendar
      ' format.
      Dim tmp As String = Me("ShipDate")
      If tmp = "" Then Return ""
      If Not IsDate(tmp) Then Return ""
      Return Format(CVDate(tmp), gCalendar)
    End Get
  End Property

  ''' <summary>
  ''' Raw ShipDate text, bypassing the formatting in the ShipDate getter.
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

  '配送客人姓名
  Public Property ShipCustName As String
    Set(value As String)
      Me("ShipCustName") = value
    End Set
    Get
      Return Me("ShipCustName")
    End Get
  End Property

  '配送地址
  Public Property ShipAddr As String
    Set(value As String)
      Me("ShipAddr") = value
    End Set
    Get
      Return Me("ShipAddr")
    End Get
  End Property

  '备注
  Public Property ShipTerm As String
    Set(value As String)
      ' ShipTerm and Remark carry the same label in this file but map to separate fields.
      Me("ShipTerm") = value
    End Set
    Get
      Return Me("ShipTerm")
    End Get
  End Property

  '配送电话1
  Public Property ShipTEL1 As String
    Set(value As String)
      Me("ShipTEL1") = value
    End Set
    Get
      Return Me("ShipTEL1")
    End Get
  End Property

  '配送电话2

  Public Property ShipTEL2 As String
    Set(value As String)
      Me("ShipTEL2") = value
    End Set
    Get
      Return Me("ShipTEL2")
    End Get
  End Property

  '折扣

  Public Property Discount As String
    Set(value As String)
      ' Discount is kept as text, unlike the Decimal amounts, so no Val parsing happens on read.
      Me("Discount") = value
    End Set
    Get
      Return Me("Discount")
    End Get
  End Property

  '杂项金额

  Public Property MiscAmt As Decimal
    Set(value As Decimal)
      Me("MiscAmt") = value
    End Set
    Get
      ' Val reads only the leading number, so "12.5abc" gives 12.5, "" gives 0 and "1,200" gives 1
      ' because the comma ends parsing; the Double result is then converted to Decimal.
      Return Val(Me("MiscAmt"))
    End Get
  End Property

  '总金额

  Public Property Amt As Decimal
    Set(value As Decimal)
      ' Read back through Val like MiscAmt, so a non-numeric stored value reads as 0.
      Me("Amt") = value
    End Set
    Get
      Return Val(Me("Amt"))
    End Get
  End Property

  '是否开发票

  Public Property INVMark As String
    Set(value As String)
      Me("INVMark") = value
    End Set
    Get
      Return Me("INVMark")
    End Get
  End Property

  '已付款金额

  Public Property PayedAmt As Decimal
    Set(value As Decimal)
      Me("PayedAmt") = value
    End Set
    Get
      ' Same Val parsing; PayedAmt is not compared with Amt anywhere in this class.
      Return Val(Me("PayedAmt"))
    End Get
  End Property

  '结算标记

  Public Property ClearMark As String
    Set(value As String)
      Me("ClearMark") = value
    End Set
    Get
      Return Me("ClearMark")
    End Get
  End Property

  '状态

  Public Property Status As String
    Set(value As String)
      Me("Status") = value
    End Set
    Get
      Return Me("Status")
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
