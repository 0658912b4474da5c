' Stand-in for the fiscal cash register vendor's driver library (BmsDll4Delphi).
' NOT the real driver: no device is used. Each line the register would print
' or show on its display is written to standard output as "OKC| ...".
Namespace BmsDll4Delphi
    Public Class BmsDllForDelphi
        ' Cihaz durumu Shared: FormTray yeniden baglanirken yeni nesne olusturur
        Shared Acik As Boolean, Satis, Indirim, Odenen As Decimal
        Shared FisNo, ZNo As UInteger, EkuNo As UInteger = 1, Kasiyer As String = "", Sayac As Integer
        Shared Satirlar, SonBelge As New List(Of String), Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Bagli As Boolean, KartTutar As Decimal

        Private Shared Sub Yaz(s As String)
            Console.WriteLine("OKC| " & s)
            If Acik Then Satirlar.Add(s)
        End Sub
        Private Shared Function P(d As Decimal, Optional f As String = "0.00") As String
            Return d.ToString(f, Inv)
        End Function
        Private Shared Function AcikMi(islem As String) As Boolean
            If Not Acik Then Console.WriteLine("OKC| HATA ACIK BELGE YOK " & islem)
            Return Acik
        End Function
        Private Shared Sub Kapali()
            If Acik Then Throw New Exception("Acik belge var")
        End Sub
        Private Shared Sub Baslat(s As String)
            Kapali()
            Satis = 0 : Indirim = 0 : Odenen = 0 : Satirlar.Clear() : Acik = True
            Yaz(s)
        End Sub

        Public Sub setgmp(b As Boolean) : End Sub
        Public Sub setgmp_force(b As Boolean) : End Sub
        Public Sub connect()
            Bagli = True
        End Sub
        Public Sub disConnect()
            Bagli = False
        End Sub
        Public Function checkConnectGMP3Coupling() As Boolean
            Return Bagli
        End Function
        Public Function checkConnectGMP3CouplingStatus() As Integer ' 1 bagli, 0 degil
            Return If(Bagli, 1, 0)
        End Function
        Public Function getStatus() As String()
            Return If(Acik, New String() {"[OpenFiscalReceipt][Mali Fis Açik]"}, New String() {})
        End Function
        Public Function getFactoryNumber() As String
            Return "STUB0000001"
        End Function

        Public Function GenerateNewUnqNum() As String
            Sayac += 1
            Return Now.ToString("yyyyMMddHHmmssfff", Inv) & Sayac.ToString("D4")
        End Function
        Public Sub setUnqNum(unq As String) : End Sub
        Public Function openReceipt(tip As Integer, faturaGibi As Boolean) As Integer
            Baslat("FIS ACILDI")
            Return CInt(FisNo) + 1
        End Function
        Public Sub openInvoice(tarih As Date, vergiNo As String, faturaNo As String, faturaTipi As Integer, turNo As Integer, islemNo As Integer)
            Baslat("FATURA ACILDI " & tarih.ToString("yyyy-MM-dd", Inv) & " " & vergiNo & " " & faturaNo & " TIP:" & faturaTipi & " TUR:" & turNo & " ISLEM:" & islemNo)
        End Sub
        Public Sub setOperatorName(ad As String)
            Kasiyer = ad : Yaz("KASIYER " & ad)
        End Sub
        Public Sub SellItem(ad As String, kdvGrup As Integer, birim As String, fiyat As Decimal, adet As Decimal)
            If Not AcikMi("SATIS") Then Return
            Satis += Math.Round(fiyat * adet, 2) : Yaz("SATIS " & ad & " " & P(adet, "0.###") & " x " & P(fiyat) & " KDV" & kdvGrup)
        End Sub
        Public Sub SellDep(reyon As Integer, ad As String, fiyat As Decimal, birim As Integer, adet As Decimal)
            If Not AcikMi("DEPT") Then Return
            Satis += Math.Round(fiyat * adet, 2) : Yaz("DEPT " & reyon & " " & ad & " " & P(adet, "0.###") & " x " & P(fiyat))
        End Sub
        ' yuzde: deger yuzde mi; indirimMi: True indirim, False artirim
        Public Sub DiscountAddition(tip As Integer, ad As String, deger As Decimal, yuzde As Boolean, indirimMi As Boolean)
            If Not AcikMi("INDIRIM") Then Return
            Dim t As Decimal = If(yuzde, Math.Round((Satis - Indirim) * deger / 100, 2), deger)
            Indirim += If(indirimMi, t, -t)
            Yaz(If(indirimMi, "INDIRIM ", "ARTIRIM ") & ad & " " & P(t))
        End Sub
        Public Sub payInCash(tutar As Decimal)
            If Not AcikMi("NAKIT") Then Return
            Odenen += tutar : Yaz("NAKIT " & P(tutar))
        End Sub
        Public Sub payInOther(tip As Integer, tutar As Decimal)
            If Not AcikMi("ODEME") Then Return
            Odenen += tutar : Yaz("ODEME " & tip & " " & P(tutar))
        End Sub
        Public Function TSubtotal(yazdir As Boolean, goster As Boolean, ind As Decimal, secenek As Boolean) As Decimal
            Return If(Acik, Math.Max(0D, Satis - Indirim - Odenen), 0D)
        End Function
        Public Sub PrintText(metin As String, tip As Integer)
            Yaz("YAZI " & metin)
        End Sub
        Public Sub closeReceipt()
            If Not AcikMi("KAPAT") Then Return
            FisNo += 1UI : Yaz("FIS KAPANDI NO:" & FisNo)
            Acik = False : SonBelge = New List(Of String)(Satirlar)
        End Sub
        Public Sub cancelFR()
            If Not AcikMi("IPTAL") Then Return
            Yaz("FIS IPTAL") : Acik = False
        End Sub
        Public Function getFiscalInformation(ByRef fis As UInteger, ByRef z As UInteger, ByRef eku As UInteger, ByRef kasiyerAdi As String) As String
            fis = FisNo : z = ZNo : eku = EkuNo : kasiyerAdi = Kasiyer
            Return "FIS:" & fis & " Z:" & z & " EKU:" & eku
        End Function
        Public Sub LCD_WRITE(metin As String)
            Console.WriteLine("OKC| LCD " & metin)
        End Sub

        Public Sub XReport()
            Kapali() : Yaz("X RAPORU")
        End Sub
        Public Sub ZReport()
            Kapali()
            ZNo += 1UI : FisNo = 0 : Yaz("Z RAPORU NO:" & ZNo)
        End Sub
        Public Sub PrintDuplicate()
            If SonBelge.Count = 0 Then Console.WriteLine("OKC| KOPYA BELGE YOK")
            For Each s As String In SonBelge
                Console.WriteLine("OKC| KOPYA " & s)
            Next
        End Sub
        Public Sub goToBankMenu()
            Yaz("BANKA MENUSU")
        End Sub

        ' Kredi karti
        Public Sub new_CreditCardRequest()
            KartTutar = 0
        End Sub
        Public Sub set_CreditCardRequest_amount(tutar As Decimal)
            KartTutar = tutar
        End Sub
        Public Sub set_CreditCardRequest_cardProcessType(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_datetime(v As Date) : End Sub
        Public Sub set_CreditCardRequest_eku_no(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_flag_first_req(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_flag_invoice(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_invoice_no(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_receipt_no(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_z_no(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_Installment(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_LEN(v As Integer) : End Sub
        Public Sub set_CreditCardRequest_discountAmount(v As Decimal) : End Sub
        Public Sub set_CreditCardRequest_OnlyCreditCard(v As Boolean) : End Sub

        Public CreditCardResponse_batch_no, CreditCardResponse_response_code, CreditCardResponse_txn_no,
            CreditCardResponse_SwipeMode, CreditCardResponse_Instalment, CreditCardResponse_SequenceNumber As Integer
        Public CreditCardResponse_is_receipt, CreditCardResponse_DiscountApplied, CreditCardResponse_IsOnline As Boolean
        Public CreditCardResponse_receipt_data, CreditCardResponse_Pan, CreditCardResponse_BankID,
            CreditCardResponse_BankRefNo, CreditCardResponse_ERROR As String

        Public Sub processCreditCard()
            Dim onay As Boolean = String.IsNullOrEmpty(Environment.GetEnvironmentVariable("OKC_KART_RED"))
            Sayac += 1
            CreditCardResponse_batch_no = CInt(ZNo) + 1 : CreditCardResponse_txn_no = Sayac
            CreditCardResponse_SequenceNumber = Sayac : CreditCardResponse_Instalment = 1
            CreditCardResponse_SwipeMode = 1 : CreditCardResponse_IsOnline = True
            CreditCardResponse_is_receipt = onay : CreditCardResponse_receipt_data = ""
            If onay Then
                CreditCardResponse_response_code = 0 : CreditCardResponse_ERROR = Nothing
                CreditCardResponse_BankID = "0062" : CreditCardResponse_Pan = "4543 60** **** 1234"
                CreditCardResponse_BankRefNo = "REF" & Sayac
                If Acik Then Odenen += KartTutar
                Yaz("KART ONAY " & P(KartTutar) & " BANKA:0062 " & CreditCardResponse_Pan)
            Else
                CreditCardResponse_response_code = 5 : CreditCardResponse_ERROR = "ISLEM ONAYLANMADI"
                CreditCardResponse_BankID = Nothing : CreditCardResponse_Pan = Nothing : CreditCardResponse_BankRefNo = Nothing
                Yaz("KART RED " & P(KartTutar) & " KOD:5")
            End If
        End Sub
    End Class
End Namespace
