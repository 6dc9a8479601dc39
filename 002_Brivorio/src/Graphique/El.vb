' Describes one legend entry of a statistics chart and turns it into LINQ expression trees over
' the table type held in Table. A root entry has no Type and is identified by one of the name
' constants. Expand walks one level down a hierarchy (Catégories → category → subcategory →
' product name; Localisations or Marques → location or brand → product name; Causes → cause),
' querying the table for distinct values and yielding child entries that inherit Table and
' YProperty. GetFilter gives the predicate that selects this entry's rows. GetKeySelector gives
' the column that splits those rows into the next level, and its two-argument overload pairs that
' column with a date selector in a GroupKey for grouping.
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports Brivorio.Database
Imports Brivorio.Extensions
Imports Brivorio.Util

Namespace Graphique
''' <summary>
''' Représente un élément de la légende dans le système de statistiques
''' </summary>
Public Class El
    Implements IEquatable(Of El)

    ''' <summary>
    ''' Names of root entries. When Type is Nothing, Expandable, GetKeySelector and Expand decide by
    ''' these names; Total matches none of their cases, so a Total entry is never split further.
    ''' </summary>
    Public Const Total As String = "Total"
    Public Const Catégories As String = "Catégories"
    Public Const Localisations As String = "Localisations"
    Public Const Marques As String = "Marques"
    Public Const Causes As String = "Causes"

    ''' <summary>
    ''' Builds a non-root entry. GetFilter matches name against the column chosen by type, and table
    ''' must be Stats_Produit or Stats_InvTransaction (only the latter for Cause), or GetFilter
    ''' returns Nothing.
    ''' </summary>
    Public Sub New(type As ElType, name As String, table As Type)

        _Table = table
        _Name = name
        _Type = type

    End Sub

    ''' <summary>
    ''' Row type of the statistics table; it is also the parameter type of every lambda built here,
    ''' so selectors passed in from outside must take this type.
    ''' </summary>
    Private _Table As Type
    ReadOnly Property Table As Type
        Get
            Return _Table
        End Get
    End Property

    ''' <summary>
    ''' Builds a root entry: Type stays Nothing, so GetFilter keeps every row and the other members
    ''' decide by name instead.
    ''' </summary>
    Public Sub New(table As Type, name As String)

        _Table = table
        _Name = name
        _Type = Nothing

    End Sub

    Private _Name As String
    ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' Nothing marks a root entry; in a Select Case on this value, Nothing matches no Case, so
    ''' control goes to Case Else or past the block.
    ''' </summary>
    Private _Type As ElType?
    ReadOnly Property Type As ElType?
        Get
            Return _Type
        End Get
    End Property


    ''' <summary>
    ''' Copied to every child by Expand and used by getTitle for the title prefix.
    ''' </summary>
    Private _YProperty As YProperty
    Property YProperty As YProperty
        Get
            Return _YProperty
        End Get
        Set(value As YProperty)
            _YProperty = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a typed predicate as LambdaExpression; e.g. an entry (Localisation, "Entrepôt A",
    ''' GetType(Stats_Produit)) yields e =&gt; e.LocPrin = "Entrepôt A". Returns Nothing for
    ''' combinations not covered, such as Cause on Stats_Produit or any non-root entry on
    ''' Stats_Jour.
    ''' </summary>
    Public Function GetFilter() As LambdaExpression
        ' Root entries keep every row, but only these three tables get an always-true predicate.
        If Type Is Nothing Then
            Select Case Table
                Case GetType(Stats_Produit)
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) True)
                Case GetType(Stats_Jour)
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_Jour, Boolean))(Function(e As Stats_Jour) True)
                Case GetType(Stats_InvTransaction)
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) True)
            End Select
        End If
        ' A root entry whose table is none of the three also reaches here; it matches no Case and
        ' ends with Nothing.
        Select Case Type
            Case ElType.Categorie
                Select Case Table
                    Case GetType(Stats_Produit)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) e.CategorieFr = Name)
                    Case GetType(Stats_InvTransaction)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.CategorieFr = Name)
                End Select
            Case ElType.SousCategorie
                Select Case Table
                    Case GetType(Stats_Produit)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) e.SousCategorieFr = Name)
                    Case GetType(Stats_InvTransaction)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.SousCategorieFr = Name)
                End Select
            Case ElType.Localisation
                Select Case Table
                    Case GetType(Stats_Produit)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) e.LocPrin = Name)
                    Case GetType(Stats_InvTransaction)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.LocPrin = Name)
                End Select
            Case ElType.Marque
                Select Case Table
                    Case GetType(Stats_Produit)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) e.Marque = Name)
                    Case GetType(Stats_InvTransaction)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.Marque = Name)
                End Select
            Case ElType.Nom
                Select Case Table
                    Case GetType(Stats_Produit)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, Boolean))(Function(e As Stats_Produit) e.NomFr = Name)
                    Case GetType(Stats_InvTransaction)
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.NomFr = Name)
                End Select
            Case ElType.Cause
                ' Cause filters exist only for inventory transactions.
                If Table = GetType(Stats_InvTransaction) Then
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, Boolean))(Function(e As Stats_InvTransaction) e.TypeInvTransDescription = Name)
                End If
        End Select
        ' Callers that cast the result, as Expand does, receive Nothing here.
        Return Nothing
    End Function

    ''' <summary>
    ''' Nom and Cause are leaf levels. A root element is expandable only when its Name is one of the four
    ''' group constants, so Total is not.
    ''' </summary>
    Public ReadOnly Property Expandable As Boolean
        Get
            ' Explicit types decide directly; a root entry, or any other ElType value, falls to
            ' the check on Name.
            Select Case Type
                Case ElType.Categorie
                    Return True
                Case ElType.SousCategorie
                    Return True
                Case ElType.Localisation
                    Return True
                Case ElType.Marque
                    Return True
                Case ElType.Nom
                    Return False
                Case ElType.Cause
                    Return False
                Case Else
                    Select Case Name
                        Case Catégories
                            Return True
                        Case Localisations
                            Return True
                        Case Marques
                            Return True
                        Case Causes
                            Return True
                        Case Else
                            Return False
                    End Select
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Key built by the two-argument GetKeySelector; Group holds the next-level value (or Nothing
    ''' when not expanding) and Date the row's date, so rows group by both.
    ''' </summary>
    Class GroupKey
        Public Group As String
        Public [Date] As DateTime
    End Class

    ''' <summary>
    ''' Returns the column whose values become this entry's children, matching what Expand lists: a
    ''' Categorie keys by SousCategorieFr, a root "Marques" by trimmed Marque. Throws
    ''' NonExpandableException when no case applies, e.g. Total or a table other than the two
    ''' handled.
    ''' </summary>
    Public Function GetKeySelector() As LambdaExpression
        Select Case Type
            Case ElType.Categorie
                If Table = GetType(Stats_Produit) Then
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, String))(Function(e As Stats_Produit) e.SousCategorieFr)
                ElseIf Table = GetType(Stats_InvTransaction) Then
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.SousCategorieFr)
                End If
            ' These three levels all have product names as children.
            Case ElType.SousCategorie, ElType.Localisation, ElType.Marque
                If Table = GetType(Stats_Produit) Then
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, String))(Function(e As Stats_Produit) e.NomFr)
                ElseIf Table = GetType(Stats_InvTransaction) Then
                    Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.NomFr)
                End If
            ' Reached by root entries and also by Nom and Cause, which therefore depend on Name; a
            ' leaf whose Name is not a group constant falls through and throws below.
            Case Else

                Select Case Name
                    Case Catégories
                        If Table = GetType(Stats_Produit) Then
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, String))(Function(e As Stats_Produit) e.CategorieFr)
                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.CategorieFr)
                        End If
                    Case Localisations
                        If Table = GetType(Stats_Produit) Then
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, String))(Function(e As Stats_Produit) e.LocPrin)

                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.LocPrin)
                        End If
                    Case Marques
                        If Table = GetType(Stats_Produit) Then
                            ' Trimmed so keys match the trimmed brand names Expand yields for a
                            ' Marques root.
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_Produit, String))(Function(e As Stats_Produit) e.Marque.Trim)

                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.Marque.Trim)

                        End If
                    Case Causes
                        ' Built over Stats_InvTransaction whatever Table is, so a Causes entry
                        ' needs Table set to Stats_InvTransaction for the parameter in the
                        ' two-argument overload to match.
                        Return ExpressionUtil.Lambda(Of Func(Of Stats_InvTransaction, String))(Function(e As Stats_InvTransaction) e.TypeInvTransDescription)
                End Select
        End Select
        ' The exception type is private, so code outside El can catch it only as Exception.
        Throw New NonExpandableException
    End Function

    Private Class NonExpandableException
        Inherits Exception
    End Class

    ''' <summary>
    ''' Builds e =&gt; New GroupKey With {.Group = …, .Date = dateSelector(e)}; dateSelector must
    ''' take Table's type and return DateTime. With expand False every row's Group is Nothing, so
    ''' rows group by date alone into one series; with expand True each child value gives its own
    ''' series.
    ''' </summary>
    Public Function GetKeySelector(ByVal dateSelector As LambdaExpression, Optional ByVal expand As Boolean = False) As System.Linq.Expressions.LambdaExpression
        Dim param = Expression.Parameter(Me.Table, "e")
        Dim newKey = Expression.[New](GetType(GroupKey))
        ' Typed null constant so binding it to the String field type-checks.
        Dim nameBinding As Expression = Expression.Constant(Nothing, GetType(String))
        ' Throws NonExpandableException immediately for an entry that cannot be split.
        If expand Then nameBinding = Expression.Invoke(GetKeySelector(), param)
        ' GetMember(…).First picks the public field of that name.
        Dim nameAssign = Expression.Bind(GetType(GroupKey).GetMember("Group").First, nameBinding)
        Dim dateBinding = Expression.Bind(GetType(GroupKey).GetMember("Date").First,
                                          Expression.Invoke(dateSelector, param))
        Dim instanceGroupKey = Expression.MemberInit(newKey, nameAssign, dateBinding)
        Return Expression.Lambda(instanceGroupKey, param)

    End Function

    ''' <summary>
    ''' Equality uses Name alone, so a category and a product with the same text, or entries on
    ''' different tables, compare equal; other = Nothing raises NullReferenceException.
    ''' </summary>
    Public Function Equals(other As El) As Boolean Implements IEquatable(Of El).Equals
        Return Name.Equals(other.Name)
    End Function

    ''' <summary>
    ''' E.g. head folder "Ventes" and Name "Outils" give "Ventes | Outils"; YProperty must be set
    ''' first.
    ''' </summary>
    Function getTitle() As String
        Return YProperty.getHeadFolder & " | " & Name
    End Function

    ''' <summary>
    ''' As an Iterator, nothing runs, including the Expandable check and the queries, until the
    ''' result is first enumerated, and each new enumeration queries the table again.
    ''' </summary>
    Public Iterator Function Expand() As IEnumerable(Of El)
        If Not Expandable Then
            Throw New NonExpandableException
        End If
        Select Case Type
            ' Uses an inline Where equal to GetFilter's Categorie predicate.
            Case ElType.Categorie
                Dim sousCat As IEnumerable(Of String) = Nothing
                If Table = GetType(Stats_Produit) Then
                    sousCat = EnumerableUtil.Order(From e In Stats_Produit.Table
                                                   Where e.CategorieFr = Name
                                                   Select e.SousCategorieFr
                                                   Distinct)
                ElseIf Table = GetType(Stats_InvTransaction) Then
                    sousCat = EnumerableUtil.Order(From e In Stats_InvTransaction.Table
                                                   Where e.CategorieFr = Name
                                                   Select e.SousCategorieFr
                                                   Distinct)
                End If
                ' Table must be Stats_Produit or Stats_InvTransaction here, otherwise sousCat is
                ' still Nothing.
                For Each nom In sousCat
                    Yield New El(ElType.SousCategorie, CStr(nom), Table) _
                        With {.YProperty = Me.YProperty}
                Next
            ' GetFilter restricts rows to this entry, and the distinct product names among them
            ' become Nom leaves.
            Case ElType.SousCategorie, ElType.Localisation, ElType.Marque
                Dim produits As IEnumerable(Of String) = Nothing
                If Table = GetType(Stats_Produit) Then
                    ' The DirectCast relies on GetFilter having built an Expression(Of Func(Of
                    ' Stats_Produit, Boolean)) for this table.
                    produits = EnumerableUtil.Order(From e In Stats_Produit.Table.Where(DirectCast(GetFilter(), Expression(Of Func(Of Stats_Produit, Boolean))))
                                                    Select e.NomFr
                                                    Distinct)
                ElseIf Table = GetType(Stats_InvTransaction) Then
                    produits = EnumerableUtil.Order(From e In Stats_InvTransaction.Table.Where(DirectCast(GetFilter(), Expression(Of Func(Of Stats_InvTransaction, Boolean))))
                                                    Select e.NomFr
                                                    Distinct)
                End If

                For Each nomFr In produits
                    Yield New El(ElType.Nom, CStr(nomFr), Table) _
                        With {.YProperty = Me.YProperty}
                Next

            ' Only root group names reach here, since Total and other names already failed the
            ' Expandable check.
            Case Else
                Select Case Name

                    Case El.Catégories
                        Dim categories As IEnumerable(Of String) = Nothing
                        If Table = GetType(Stats_Produit) Then
                            categories = EnumerableUtil.Order(From e In Stats_Produit.Table
                                                              Select e.CategorieFr
                                                              Distinct)
                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            categories = EnumerableUtil.Order(From e In Stats_InvTransaction.Table
                                                              Select e.CategorieFr
                                                              Distinct)
                        End If
                        For Each catName In categories
                            Yield New El(ElType.Categorie, CStr(catName), Table) _
                                With {.YProperty = Me.YProperty}
                        Next

                    Case El.Localisations
                        Dim listeLocalisations As IEnumerable(Of String) = Nothing
                        If Table = GetType(Stats_Produit) Then
                            listeLocalisations = EnumerableUtil.Order(From e In Stats_Produit.Table
                                                                      Select e.LocPrin
                                                                      Distinct)
                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            listeLocalisations = EnumerableUtil.Order(From e In Stats_InvTransaction.Table
                                                                      Select e.LocPrin
                                                                      Distinct)
                        End If
                        For Each loc As String In listeLocalisations
                            Yield New El(ElType.Localisation, CStr(loc), Table) _
                                With {.YProperty = Me.YProperty}
                        Next

                    Case El.Marques
                        Dim listeMarques As IEnumerable(Of String) = Nothing
                        If Table = GetType(Stats_Produit) Then
                            ' Trimming before Distinct merges brand names that differ only by
                            ' surrounding spaces.
                            listeMarques = EnumerableUtil.Order(From e In Stats_Produit.Table
                                                                Select e.Marque.Trim
                                                                Distinct)
                        ElseIf Table = GetType(Stats_InvTransaction) Then
                            listeMarques = EnumerableUtil.Order(From e In Stats_InvTransaction.Table
                                                                Select e.Marque.Trim
                                                                Distinct)
                        End If
                        For Each marque In listeMarques
                            Yield New El(ElType.Marque, CStr(marque), Table) _
                                With {.YProperty = Me.YProperty}
                        Next

                    Case El.Causes
                        ' Causes are always read from Stats_InvTransaction, yet children keep this
                        ' entry's Table, and GetFilter gives a Cause a predicate only when that
                        ' Table is Stats_InvTransaction.
                        Dim listeCauses = EnumerableUtil.Order(From e In Stats_InvTransaction.Table
                                                               Select e.TypeInvTransDescription
                                                               Distinct)
                        For Each cause In listeCauses
                            Yield New El(ElType.Cause, CStr(cause), Table) _
                                With {.YProperty = Me.YProperty}
                        Next


                End Select
        End Select
    End Function
End Class


End Namespace
