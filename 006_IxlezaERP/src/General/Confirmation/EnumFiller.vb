' Declares an abstract class with no members of its own, usable only as a base type.
Namespace General.Confirmation

	Public MustInherit Class EnumFiller

	End Class

End Namespace
