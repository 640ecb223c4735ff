' Holds three Double fields. Dim inside a Structure makes them public.
Namespace Catalogs.Products
	Public Structure ZustatekSkladoveKarty
		Dim MJSkladem As Double
		Dim MJRezervace As Double
		Dim MJDispozice As Double
	End Structure
End Namespace
