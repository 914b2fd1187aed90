' Stand-in for the maker's Ixtelix.Ces library: the product numbers.
Namespace Ixtelix.Ces.Api

    Public Enum Products
        Obolus = 21
    End Enum

End Namespace
