-- 訂單檔頭及明細 (BKSQL)
CREATE TABLE PO_H (
  SourceID TEXT, OrderType TEXT, OrderNo TEXT, OrderDate TEXT, AreaCode TEXT, CustName TEXT,
  VIPNo TEXT, Addr TEXT, TEL1 TEXT, TEL2 TEXT, UBNo TEXT, INVCustName TEXT, INVType TEXT,
  PayType TEXT, ShipDate TEXT, ShipTime TEXT, ShipCustName TEXT, ShipAddr TEXT, ShipTerm TEXT,
  ShipTEL1 TEXT, ShipTEL2 TEXT, Discount TEXT, MiscAmt NUMERIC, Amt NUMERIC, INVMark TEXT,
  PayedAmt NUMERIC, ClearMark TEXT, Status TEXT, POSID TEXT, UpdUserID TEXT, StoreID TEXT,
  Remark TEXT, UserID TEXT
);
CREATE TABLE PO_I (
  SourceID TEXT, OrderType TEXT, OrderNo TEXT, OrderDate TEXT, AreaCode TEXT, ShipDate TEXT,
  ShipTime TEXT, PayType TEXT, ListNo INTEGER, TypeNo INTEGER, TypeName TEXT, ItemName TEXT,
  Price NUMERIC, PriceType TEXT, PriceCap TEXT, Qty INTEGER, Amt NUMERIC, KPType TEXT,
  ItemType TEXT, ItemCode TEXT, DelMark TEXT, POSID TEXT, UpdUserID TEXT, StoreID TEXT,
  Remark TEXT, UserID TEXT
);
