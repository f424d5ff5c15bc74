' Stand-in (see README.md): placeholder until filled.
Namespace StubPlaceholder_DAO
End Namespace
