Option Compare Text

''' <summary>
''' 訂單JSON檔 (DoMELRITECFile 以 Newtonsoft 讀入)
''' </summary>
Public Class MELRITEC_Data
  ''' <summary>
  ''' Each list takes the JSON array of the same name; the tests send one PosOrderDetail entry, one
  ''' OnlineOrderDetail entry and any number of OrderItems, and expect a file whose lists are all
  ''' empty to end as .wait with nothing converted.
  ''' </summary>
  Public Property PosOrderDetail As List(Of MELRITEC_PosOrder)
  Public Property OnlineOrderDetail As List(Of MELRITEC_OnlineOrder)
  Public Property OrderItems As List(Of MELRITEC_OrderItem)
End Class

'訂單檔頭
Public Class MELRITEC_PosOrder
  ''' <summary>
  ''' Every field is a String, so a JSON number such as PayTotal 250 arrives as the text "250" when
  ''' Newtonsoft fills it.
  ''' </summary>
  Public Property PayTotal As String
  Public Property CustCount As String
  'yyyyMMdd
  Public Property OrderDate As String
  Public Property OrderNo As String
  'HHmmss
  Public Property OrderTime As String
  Public Property ShopID As String
  Public Property VIPNo As String
  Public Property DeskName As String
  Public Property servicetotal As String
  Public Property tendtotal As String
  Public Property AgioTotal As String
  Public Property AgioCost As String
End Class

'線上訂單
Public Class MELRITEC_OnlineOrder
  Public Property CarrierId As String
  Public Property OrderNo2 As String
  Public Property PreAddr As String
  Public Property PreName As String
  'yyyyMMddHHmmss
  Public Property TakeWayTime2 As String
  Public Property PrePhone As String
  'takeout, delivery
  Public Property SaleType As String
  Public Property SaleChannel As String
  Public Property VendNo As String
End Class

'訂單明細
Public Class MELRITEC_OrderItem
  Public Property Total As String
  Public Property FoodID As String
  Public Property FoodName As String
  Public Property Price As String
  Public Property Count As String
  ''' <summary>
  ''' Add and Taste are expected joined by a dot in PO_I.Remark, e.g. 加蛋.小辣, and as the Taste alone
  ''' (少冰) when Add is empty.
  ''' </summary>
  Public Property Add As String
  Public Property Taste As String
  ''' <summary>
  ''' Holds the FoodID of another line; in the tests it lands in PO_I.StoreID, e.g. F1 for the 紅茶
  ''' line.
  ''' </summary>
  Public Property Parent As String
  Public Property KindID As String
End Class
