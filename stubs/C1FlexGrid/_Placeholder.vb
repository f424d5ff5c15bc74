' Stand-in (see README.md): placeholder until filled.
Namespace StubPlaceholder_C1FlexGrid
End Namespace
