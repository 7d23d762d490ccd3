' Defines a strongly typed DataTable and DataRow pair whose schema holds amounts, a percentage,
' flags, text codes and two numbered series of Decimal columns. InitClass builds the seventy-three
' columns, adds them to the table and keeps a field for each one. InitVars instead points those
' fields at columns that already sit in the collection, matched by name. The table creates its
' rows through NewRowFromBuilder as clsDrTax objects, each of which caches its owning table and
' reads or writes its values through that table's column accessors. The four row-event overrides
' notify the base class first and then raise a typed event that carries the row.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax
    Inherits Object

    Partial Class clsDtTax
        Inherits TypedTableBase(Of clsDrTax)

        ''' <summary>
        ''' Binds each column field to the column of the same name already in the Columns
        ''' collection, without creating anything. Use it when the collection was filled some other
        ''' way than InitClass. DataColumnCollection's string indexer returns Nothing for an unknown
        ''' name, so a missing or misspelled column leaves its field Nothing. The row property that
        ''' relies on that field then fails only when it is first used, not here.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcFixedAmount = MyBase.Columns("FixedAmount")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcPercentage = MyBase.Columns("Percentage")
            Me.m_dcUsePartialDollar = MyBase.Columns("UsePartialDollar")
            Me.m_dcItemMaximum = MyBase.Columns("ItemMaximum")
            Me.m_dcIncludePreviousTax = MyBase.Columns("IncludePreviousTax")
            ' The Bracket series runs from 00 to 30, which is thirty-one columns. Matching is by
            ' name, so the order of these assignments has no effect on the result.
            Me.m_dcBracket00 = MyBase.Columns("Bracket00")
            Me.m_dcBracket01 = MyBase.Columns("Bracket01")
            Me.m_dcBracket02 = MyBase.Columns("Bracket02")
            Me.m_dcBracket03 = MyBase.Columns("Bracket03")
            Me.m_dcBracket04 = MyBase.Columns("Bracket04")
            Me.m_dcBracket05 = MyBase.Columns("Bracket05")
            Me.m_dcBracket06 = MyBase.Columns("Bracket06")
            Me.m_dcBracket07 = MyBase.Columns("Bracket07")
            Me.m_dcBracket08 = MyBase.Columns("Bracket08")
            Me.m_dcBracket09 = MyBase.Columns("Bracket09")
            Me.m_dcBracket10 = MyBase.Columns("Bracket10")
            ' Code, DBTimeStamp, ItemMinimum and ApplyOverMinimum fall between Bracket10 and
            ' Bracket11 here only to mirror the order in which InitClass adds them.
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcItemMinimum = MyBase.Columns("ItemMinimum")
            Me.m_dcApplyOverMinimum = MyBase.Columns("ApplyOverMinimum")
            Me.m_dcBracket11 = MyBase.Columns("Bracket11")
            Me.m_dcBracket12 = MyBase.Columns("Bracket12")
            Me.m_dcBracket13 = MyBase.Columns("Bracket13")
            Me.m_dcBracket14 = MyBase.Columns("Bracket14")
            Me.m_dcBracket15 = MyBase.Columns("Bracket15")
            Me.m_dcBracket16 = MyBase.Columns("Bracket16")
            Me.m_dcBracket17 = MyBase.Columns("Bracket17")
            Me.m_dcBracket18 = MyBase.Columns("Bracket18")
            Me.m_dcBracket19 = MyBase.Columns("Bracket19")
            Me.m_dcBracket20 = MyBase.Columns("Bracket20")
            Me.m_dcBracket21 = MyBase.Columns("Bracket21")
            Me.m_dcBracket22 = MyBase.Columns("Bracket22")
            Me.m_dcBracket23 = MyBase.Columns("Bracket23")
            Me.m_dcBracket24 = MyBase.Columns("Bracket24")
            Me.m_dcBracket25 = MyBase.Columns("Bracket25")
            Me.m_dcBracket26 = MyBase.Columns("Bracket26")
            Me.m_dcBracket27 = MyBase.Columns("Bracket27")
            Me.m_dcBracket28 = MyBase.Columns("Bracket28")
            Me.m_dcBracket29 = MyBase.Columns("Bracket29")
            Me.m_dcBracket30 = MyBase.Columns("Bracket30")
            ' The BracketValue series starts at 01, so it has thirty columns and no BracketValue00
            ' counterpart to Bracket00.
            Me.m_dcBracketValue01 = MyBase.Columns("BracketValue01")
            Me.m_dcBracketValue02 = MyBase.Columns("BracketValue02")
            Me.m_dcBracketValue03 = MyBase.Columns("BracketValue03")
            Me.m_dcBracketValue04 = MyBase.Columns("BracketValue04")
            Me.m_dcBracketValue05 = MyBase.Columns("BracketValue05")
            Me.m_dcBracketValue06 = MyBase.Columns("BracketValue06")
            Me.m_dcBracketValue07 = MyBase.Columns("BracketValue07")
            Me.m_dcBracketValue08 = MyBase.Columns("BracketValue08")
            Me.m_dcBracketValue09 = MyBase.Columns("BracketValue09")
            Me.m_dcBracketValue10 = MyBase.Columns("BracketValue10")
            Me.m_dcBracketValue11 = MyBase.Columns("BracketValue11")
            Me.m_dcBracketValue12 = MyBase.Columns("BracketValue12")
            Me.m_dcBracketValue13 = MyBase.Columns("BracketValue13")
            Me.m_dcBracketValue14 = MyBase.Columns("BracketValue14")
            Me.m_dcBracketValue15 = MyBase.Columns("BracketValue15")
            Me.m_dcBracketValue16 = MyBase.Columns("BracketValue16")
            Me.m_dcBracketValue17 = MyBase.Columns("BracketValue17")
            Me.m_dcBracketValue18 = MyBase.Columns("BracketValue18")
            Me.m_dcBracketValue19 = MyBase.Columns("BracketValue19")
            Me.m_dcBracketValue20 = MyBase.Columns("BracketValue20")
            Me.m_dcBracketValue21 = MyBase.Columns("BracketValue21")
            Me.m_dcBracketValue22 = MyBase.Columns("BracketValue22")
            Me.m_dcBracketValue23 = MyBase.Columns("BracketValue23")
            Me.m_dcBracketValue24 = MyBase.Columns("BracketValue24")
            Me.m_dcBracketValue25 = MyBase.Columns("BracketValue25")
            Me.m_dcBracketValue26 = MyBase.Columns("BracketValue26")
            Me.m_dcBracketValue27 = MyBase.Columns("BracketValue27")
            Me.m_dcBracketValue28 = MyBase.Columns("BracketValue28")
            Me.m_dcBracketValue29 = MyBase.Columns("BracketValue29")
            Me.m_dcBracketValue30 = MyBase.Columns("BracketValue30")
        End Sub

        ''' <summary>
        ''' Creates the full schema, adding each column to the table in a fixed order that sets its
        ''' ordinal. Calling it on a table that already holds these names makes Columns.Add throw a
        ''' DuplicateNameException, so it must run at most once per table instance. It produces
        ''' seventy-three columns, ordinals 0 through 72. Only DBTimeStamp accepts DBNull.
        ''' </summary>
        Private Sub InitClass()
            ' Each column gets a name, a CLR type, no expression (so it is stored, not computed)
            ' and Element mapping, which writes it as a child element when the table is serialized
            ' to XML.
            Me.m_dcFixedAmount = New DataColumn("FixedAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            ' With AllowDBNull False and no DefaultValue set, a new row holds DBNull here. Adding
            ' that row to the table throws NoNullAllowedException unless FixedAmount and every
            ' other non-null column has been assigned first.
            Me.m_dcFixedAmount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFixedAmount)

            ' HQID and ID take ordinals 1 and 2, right after FixedAmount at 0.
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)

            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)

            ' Description must not be DBNull, but an empty string still satisfies the rule.
            Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDescription)

            ' Percentage is the only Single column; every other numeric value except the two Int32
            ' identifiers is Decimal. A value such as 8.25 fits exactly in a Single, while 8.1 is
            ' stored only approximately.
            Me.m_dcPercentage = New DataColumn("Percentage", GetType(System.Single), Nothing, System.Data.MappingType.Element)
            Me.m_dcPercentage.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPercentage)

            ' Boolean columns sit at ordinals 5, 7 and 22, the last being ApplyOverMinimum.
            Me.m_dcUsePartialDollar = New DataColumn("UsePartialDollar", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcUsePartialDollar.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUsePartialDollar)

            Me.m_dcItemMaximum = New DataColumn("ItemMaximum", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemMaximum.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemMaximum)

            Me.m_dcIncludePreviousTax = New DataColumn("IncludePreviousTax", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcIncludePreviousTax.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcIncludePreviousTax)

            ' Bracket00 is ordinal 8, and Bracket01 to Bracket10 follow at 9 to 18. The series is
            ' not contiguous, because four other columns are inserted before Bracket11.
            Me.m_dcBracket00 = New DataColumn("Bracket00", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket00.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket00)

            Me.m_dcBracket01 = New DataColumn("Bracket01", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket01.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket01)

            Me.m_dcBracket02 = New DataColumn("Bracket02", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket02.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket02)

            Me.m_dcBracket03 = New DataColumn("Bracket03", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket03.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket03)

            Me.m_dcBracket04 = New DataColumn("Bracket04", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket04.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket04)

            Me.m_dcBracket05 = New DataColumn("Bracket05", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket05.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket05)

            Me.m_dcBracket06 = New DataColumn("Bracket06", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket06.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket06)

            Me.m_dcBracket07 = New DataColumn("Bracket07", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket07.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket07)

            Me.m_dcBracket08 = New DataColumn("Bracket08", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket08.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket08)

            Me.m_dcBracket09 = New DataColumn("Bracket09", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket09.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket09)

            Me.m_dcBracket10 = New DataColumn("Bracket10", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket10.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket10)

            ' Code takes ordinal 19, so anything that reads columns by position sees it between
            ' Bracket10 and DBTimeStamp.
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCode)

            ' DBTimeStamp is stored as a byte array at ordinal 20. It is the only reference-type
            ' binary column in the schema.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            ' This is the only column that accepts DBNull, which lets a new row be added before
            ' the column has a value. The row class pairs it with the IsDBTimeStampNull and
            ' SetDBTimeStampNull helpers.
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)

            ' ItemMinimum is ordinal 21 and ApplyOverMinimum follows at 22.
            Me.m_dcItemMinimum = New DataColumn("ItemMinimum", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemMinimum.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemMinimum)

            Me.m_dcApplyOverMinimum = New DataColumn("ApplyOverMinimum", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcApplyOverMinimum.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcApplyOverMinimum)

            ' Bracket11 resumes the series at ordinal 23. Counting on, Bracket30 lands at ordinal
            ' 42 (23 + 19).
            Me.m_dcBracket11 = New DataColumn("Bracket11", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket11.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket11)

            Me.m_dcBracket12 = New DataColumn("Bracket12", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket12.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket12)

            Me.m_dcBracket13 = New DataColumn("Bracket13", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket13.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket13)

            Me.m_dcBracket14 = New DataColumn("Bracket14", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket14.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket14)

            Me.m_dcBracket15 = New DataColumn("Bracket15", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket15.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket15)

            Me.m_dcBracket16 = New DataColumn("Bracket16", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket16.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket16)

            Me.m_dcBracket17 = New DataColumn("Bracket17", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket17.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket17)

            Me.m_dcBracket18 = New DataColumn("Bracket18", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket18.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket18)

            Me.m_dcBracket19 = New DataColumn("Bracket19", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket19.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket19)

            Me.m_dcBracket20 = New DataColumn("Bracket20", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket20.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket20)

            Me.m_dcBracket21 = New DataColumn("Bracket21", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket21.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket21)

            Me.m_dcBracket22 = New DataColumn("Bracket22", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket22.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket22)

            Me.m_dcBracket23 = New DataColumn("Bracket23", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket23.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket23)

            Me.m_dcBracket24 = New DataColumn("Bracket24", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket24.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket24)

            Me.m_dcBracket25 = New DataColumn("Bracket25", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket25.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket25)

            Me.m_dcBracket26 = New DataColumn("Bracket26", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket26.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket26)

            Me.m_dcBracket27 = New DataColumn("Bracket27", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket27.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket27)

            Me.m_dcBracket28 = New DataColumn("Bracket28", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket28.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket28)

            Me.m_dcBracket29 = New DataColumn("Bracket29", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket29.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket29)

            Me.m_dcBracket30 = New DataColumn("Bracket30", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracket30.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracket30)

            ' BracketValue01 is ordinal 43, the first column after Bracket30.
            Me.m_dcBracketValue01 = New DataColumn("BracketValue01", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue01.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue01)

            Me.m_dcBracketValue02 = New DataColumn("BracketValue02", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue02.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue02)

            Me.m_dcBracketValue03 = New DataColumn("BracketValue03", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue03.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue03)

            Me.m_dcBracketValue04 = New DataColumn("BracketValue04", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue04.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue04)

            Me.m_dcBracketValue05 = New DataColumn("BracketValue05", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue05.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue05)

            Me.m_dcBracketValue06 = New DataColumn("BracketValue06", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue06.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue06)

            Me.m_dcBracketValue07 = New DataColumn("BracketValue07", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue07.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue07)

            Me.m_dcBracketValue08 = New DataColumn("BracketValue08", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue08.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue08)

            Me.m_dcBracketValue09 = New DataColumn("BracketValue09", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue09.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue09)

            Me.m_dcBracketValue10 = New DataColumn("BracketValue10", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue10.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue10)

            Me.m_dcBracketValue11 = New DataColumn("BracketValue11", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue11.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue11)

            Me.m_dcBracketValue12 = New DataColumn("BracketValue12", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue12.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue12)

            Me.m_dcBracketValue13 = New DataColumn("BracketValue13", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue13.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue13)

            Me.m_dcBracketValue14 = New DataColumn("BracketValue14", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue14.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue14)

            Me.m_dcBracketValue15 = New DataColumn("BracketValue15", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue15.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue15)

            Me.m_dcBracketValue16 = New DataColumn("BracketValue16", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue16.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue16)

            Me.m_dcBracketValue17 = New DataColumn("BracketValue17", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue17.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue17)

            Me.m_dcBracketValue18 = New DataColumn("BracketValue18", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue18.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue18)

            Me.m_dcBracketValue19 = New DataColumn("BracketValue19", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue19.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue19)

            Me.m_dcBracketValue20 = New DataColumn("BracketValue20", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue20.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue20)

            Me.m_dcBracketValue21 = New DataColumn("BracketValue21", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue21.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue21)

            Me.m_dcBracketValue22 = New DataColumn("BracketValue22", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue22.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue22)

            Me.m_dcBracketValue23 = New DataColumn("BracketValue23", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue23.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue23)

            Me.m_dcBracketValue24 = New DataColumn("BracketValue24", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue24.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue24)

            Me.m_dcBracketValue25 = New DataColumn("BracketValue25", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue25.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue25)

            Me.m_dcBracketValue26 = New DataColumn("BracketValue26", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue26.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue26)

            Me.m_dcBracketValue27 = New DataColumn("BracketValue27", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue27.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue27)

            Me.m_dcBracketValue28 = New DataColumn("BracketValue28", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue28.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue28)

            Me.m_dcBracketValue29 = New DataColumn("BracketValue29", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue29.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue29)

            ' BracketValue30 is the last column, at ordinal 72, which brings the total to
            ' seventy-three: 8 leading columns, 31 Brackets, 4 middle columns and 30
            ' BracketValues.
            Me.m_dcBracketValue30 = New DataColumn("BracketValue30", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBracketValue30.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBracketValue30)

        End Sub

        ''' <summary>
        ''' Returns a detached row that already uses this table's schema. It becomes part of the
        ''' table only after it is passed to Rows.Add, and every non-null column must be set before
        ''' that call.
        ''' </summary>
        Public Function NewTaxRow() As clsDrTax

            ' NewRow goes through NewRowFromBuilder below, so the object is always a clsDrTax and
            ' this cast cannot fail.
            Return CType(Me.NewRow, clsDrTax)

        End Function

        ''' <summary>
        ''' DataTable calls this hook whenever it needs a row object, including for NewRow and for
        ''' rows loaded by Fill or Merge. That makes each row of this table a clsDrTax.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow

            ' The builder gives the new row its link to this table. The clsDrTax constructor reads
            ' that link to cache the table.
            Return New clsDrTax(builder)

        End Function

        ''' <summary>
        ''' DataTable uses this type when it builds row arrays, so calls such as Select return
        ''' arrays whose elements are clsDrTax.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type

            Return GetType(clsDrTax)

        End Function

        ''' <summary>
        ''' The base call comes first, so handlers of the untyped RowChanged event run before
        ''' handlers of TaxRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)

            MyBase.OnRowChanged(e)
            ' The cast to clsDrTax always holds, because NewRowFromBuilder creates every row of
            ' this table. The Action value (Add, Change, Commit and so on) is passed along
            ' unchanged.
            RaiseEvent TaxRowChanged(Me, New clsDtTaxRowChangeEventArgs(CType(e.Row, clsDrTax), e.Action))

        End Sub

        ''' <summary>
        ''' This runs before the change is applied. An exception thrown by a TaxRowChanging handler
        ''' propagates out of the operation that triggered it.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)

            MyBase.OnRowChanging(e)
            RaiseEvent TaxRowChanging(Me, New clsDtTaxRowChangeEventArgs(CType(e.Row, clsDrTax), e.Action))

        End Sub

        ''' <summary>
        ''' This fires after a row has been marked Deleted, so reading its current values in a
        ''' handler throws DeletedRowInaccessibleException. Handlers need DataRowVersion.Original to
        ''' see them.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)

            MyBase.OnRowDeleted(e)
            RaiseEvent TaxRowDeleted(Me, New clsDtTaxRowChangeEventArgs(CType(e.Row, clsDrTax), e.Action))

        End Sub

        ''' <summary>
        ''' This fires while the row can still be read, which makes it the place to inspect values
        ''' that are about to be deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)

            MyBase.OnRowDeleting(e)
            RaiseEvent TaxRowDeleting(Me, New clsDtTaxRowChangeEventArgs(CType(e.Row, clsDrTax), e.Action))

        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row from the table completely instead of only marking it
        ''' Deleted. No deletion is left pending for a data adapter update, and the row object can
        ''' no longer reach its table's data.
        ''' </summary>
        Public Sub RemoveTaxRow(ByVal row As clsDrTax)

            Me.Rows.Remove(row)

        End Sub

        ''' <summary>
        ''' This is the signature shared by the typed row events, which pass the table as sender and
        ''' the row with its action in the event arguments.
        ''' </summary>
        Public Delegate Sub TaxRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTaxRowChangeEventArgs)

    End Class

    Partial Class clsDrTax
        Inherits DataRow

#Region " RowVariables "

#End Region


        ''' <summary>
        ''' The constructor is Friend, so code outside the assembly cannot create rows directly and
        ''' gets them from the table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)

            MyBase.New(rb)
            ' The base constructor has to run first, because MyBase.Table is set from the builder.
            ' The cached table is what each property uses to find its column object.
            Me.m_dtTax = CType(MyBase.Table, clsDtTax)

        End Sub

#Region " Row Properties "

        ''' <summary>
        ''' Each property follows the same pattern. The column is looked up through the cached
        ''' table, and the value goes through the DataRow indexer, which applies the column type and
        ''' the AllowDBNull rule on set and raises the row-change events.
        ''' </summary>
        Public Property FixedAmount() As Decimal
            Get
                ' The getter does not catch a failed conversion, so an exception from reading this
                ' column (for example before a value is assigned) reaches the caller unchanged.
                Return CType(MyBase.Item(Me.m_dtTax.FixedAmountColumn), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                ' Setting a value on a row that is already in the table records a change. The
                ' RowState moves from Unchanged to Modified, and the previous value is kept as the
                ' Original version.
                MyBase.Item(Me.m_dtTax.FixedAmountColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' HQID and ID are plain Int32 values here. The assignment itself does not check them for
        ''' uniqueness or range.
        ''' </summary>
        Public Property HQID() As Integer
            Get
                Return CType(MyBase.Item(Me.m_dtTax.HQIDColumn), System.Int32)
            End Get
            Set(ByVal Value As Integer)
                MyBase.Item(Me.m_dtTax.HQIDColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(MyBase.Item(Me.m_dtTax.IDColumn), System.Int32)
            End Get
            Set(ByVal Value As Integer)
                MyBase.Item(Me.m_dtTax.IDColumn) = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(MyBase.Item(Me.m_dtTax.DescriptionColumn), System.String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(Me.m_dtTax.DescriptionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores a Single, matching the column type declared for Percentage in
        ''' InitClass.
        ''' </summary>
        Public Property Percentage() As Single
            Get
                Return CType(MyBase.Item(Me.m_dtTax.PercentageColumn), System.Single)
            End Get
            Set(ByVal Value As Single)
                MyBase.Item(Me.m_dtTax.PercentageColumn) = Value
            End Set
        End Property

        Public Property UsePartialDollar() As Boolean
            Get
                Return CType(MyBase.Item(Me.m_dtTax.UsePartialDollarColumn), System.Boolean)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.Item(Me.m_dtTax.UsePartialDollarColumn) = Value
            End Set
        End Property

        Public Property ItemMaximum() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.ItemMaximumColumn), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.ItemMaximumColumn) = Value
            End Set
        End Property

        Public Property IncludePreviousTax() As Boolean
            Get
                Return CType(MyBase.Item(Me.m_dtTax.IncludePreviousTaxColumn), System.Boolean)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.Item(Me.m_dtTax.IncludePreviousTaxColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Bracket00 follows the same pattern, with its own column accessor on the cached table.
        ''' </summary>
        Public Property Bracket00() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket00Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket00Column) = Value
            End Set
        End Property

        Public Property Bracket01() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket01Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket01Column) = Value
            End Set
        End Property

        Public Property Bracket02() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket02Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket02Column) = Value
            End Set
        End Property

        Public Property Bracket03() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket03Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket03Column) = Value
            End Set
        End Property

        Public Property Bracket04() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket04Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket04Column) = Value
            End Set
        End Property

        Public Property Bracket05() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket05Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket05Column) = Value
            End Set
        End Property

        Public Property Bracket06() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket06Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket06Column) = Value
            End Set
        End Property

        Public Property Bracket07() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket07Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket07Column) = Value
            End Set
        End Property

        Public Property Bracket08() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket08Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket08Column) = Value
            End Set
        End Property

        Public Property Bracket09() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket09Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket09Column) = Value
            End Set
        End Property

        Public Property Bracket10() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.Bracket10Column), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.Bracket10Column) = Value
            End Set
        End Property

        ''' <summary>
        ''' Code is declared non-null, so the setter rejects DBNull, while an empty string is
        ''' accepted.
        ''' </summary>
        Public Property Code() As String
            Get
                Return CType(MyBase.Item(Me.m_dtTax.CodeColumn), System.String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(Me.m_dtTax.CodeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' This is the only property with null handling, because DBTimeStamp is the only column
        ''' that accepts DBNull. Call IsDBTimeStampNull before reading it.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                ' Casting DBNull to a byte array raises InvalidCastException. That is the
                ' condition the Catch below turns into a typed error.
                Try
                    Return CType(MyBase.Item(Me.m_dtTax.DBTimeStampColumn), System.Byte())
                Catch e As InvalidCastException
                    ' StrongTypingException wraps the original cast failure as its inner
                    ' exception, so the cause survives for diagnostics. The message text is fixed
                    ' and does not depend on the table's actual name.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                ' Assigning Nothing here is not the same as calling SetDBTimeStampNull, which
                ' explicitly stores DBNull.
                MyBase.Item(Me.m_dtTax.DBTimeStampColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True for a new row that was never assigned a value, as well as after
        ''' SetDBTimeStampNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTax.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' This assignment passes the AllowDBNull check only because DBTimeStamp was created
            ' with AllowDBNull True. It raises the same change events as an ordinary set.
            Me.Item(Me.m_dtTax.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' ItemMinimum uses the same accessor pattern as ItemMaximum. Nothing in either setter
        ''' compares the two values.
        ''' </summary>
        Public Property ItemMinimum() As Decimal
            Get
                Return CType(MyBase.Item(Me.m_dtTax.ItemMinimumColumn), System.Decimal)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.Item(Me.m_dtTax.ItemMinimumColumn) = Value
            End Set
        End Property


#End Region

    End Class

End Class
