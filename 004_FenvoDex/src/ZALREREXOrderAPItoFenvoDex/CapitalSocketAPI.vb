' Delegate signatures for Capital socket callbacks. One receives a commodity definition: exchange,
' identifiers, tick amount and point, denominator, price multiplier, eTime, cTime, underlying and
' currency. The other receives a statement-query reply keyed by category, request serial, ivacno,
' symbol and result code, carrying raw string data.
Imports FenvoDex.ZALREREXFoundation.Account
Imports FenvoDex.ZALREREXFoundation.Order

Namespace ZALREREXOrderAPItoFenvoDex

    Public Delegate Sub CommodityCallback(ByVal exchange As String, ByVal commodityType As String, ByVal category As String, ByVal commodityID As String, ByVal commodityName As String,
                                    ByVal tickAmount As Double, ByVal tickPoint As Double, ByVal denominator As Integer, ByVal priceMultipler As Double, ByVal eTime As String, ByVal cTime As String,
                                    ByVal underlying As String, ByVal currency As String)

    ''<summary>
    ''對帳單查詢的回報事件
    ''<para>accountingCategory為對帳單類別</para>
    ''</summary>
    Public Delegate Sub AccountingReplyCallback(ByVal accountingCategory As String, ByVal requestSerial As String,
                                                ByVal ivacno As String, ByVal symbol As String, ByVal resultCode As String, ByVal data As String)

End Namespace
