' Declares the product data types and module-level lists, and fills the lists from a tab-delimited
' products file. LoadProducts reads the file line by line. Lines starting with "*" switch the
' current section. Species and Category rows append to cSpecies and cProductCategory. ProductType
' rows build cProductTypes, whose subtype values are indexed by each species' position in
' cSpecies, so the Species and Category sections must come before any ProductType section. Option
' Compare Text makes the = and Select Case string tests below case-insensitive.
Option Compare Text
Option Explicit On
Option Strict Off

Module modProducts

    ''' <summary>
    ''' Filled in file order by the Category section; each product type keeps a reference to the
    ''' entry matched by name. LoadProducts only appends here and never clears it.
    ''' </summary>
    Friend cProductCategory(-1) As clsProductCategory
    Friend cBenefits(-1) As clsBenefit  ' a point array to store the text of each benefit line
    Friend cBenefitHotSpot(-1) As clsBenefitHotSpot
    ''' <summary>
    ''' A species' position in this array is the index into every clsSubTypeValue.Value array, so
    ''' the order of the Species section fixes what each value slot means. Codes are stored
    ''' upper-cased.
    ''' </summary>
    Friend cSpecies(-1) As clsSpecies 'cProductGroups are created from this list
    ''' <summary>
    ''' One entry per distinct product type name; a repeated name in the file reuses the existing
    ''' entry rather than adding one.
    ''' </summary>
    Friend cProductTypes(-1) As clsProductType

    Public Enum eCTType
        none
        PreCT
        PostCT
        CT
        PrePCT
        PostPCT
    End Enum

    Public Enum eFileTopicProd
        none = 0
        Species = 10
        ProductType = 20
        Category = 30
        Classification = 40
    End Enum

    Public Enum eBenfitRowType
        None
        Harvest
        Product
        Species
        Row 'a row in the species products table (or area of a header)
        TotalRow
        TotalSpecies
        TotalProduct
        TotalHarvest
        TotalGrand
        Space
    End Enum

    ''' <summary>
    ''' Marked serializable, with a Clone that copies the per-species log volume array so a copy can
    ''' change it without touching the source.
    ''' </summary>
    <System.Serializable()>
    Public Class clsEconData
        Implements ICloneable
        'this data must be stored in the pnt file so it is available
        'for calculations after created.

        Friend eCT As eCTType = eCTType.none
        Friend CTid As Integer = -1
        Friend ID As Double
        Friend YearSinceDisturbance As Double 'year of simulation (0,5,10,15,10...)
        Friend Height As Double
        Friend VolGross As Double
        Friend VolMerch As Double
        Friend StemsGross As Double
        Friend StemsMerch As Double
        Friend VptGross As Double
        Friend VptMerch As Double
        Friend LRF As Double
        Friend LogVolBySpec(-1) As Double

        Public Function Clone() As Object Implements ICloneable.Clone
            ' MemberwiseClone copies the scalar fields but leaves both objects pointing at one
            ' LogVolBySpec array, hence the separate array clone on the next line.
            Dim copy As clsEconData = DirectCast(Me.MemberwiseClone(), clsEconData)
            If LogVolBySpec IsNot Nothing Then copy.LogVolBySpec = DirectCast(LogVolBySpec.Clone(), Double())
            Return copy
        End Function
    End Class

    '************************ NEW REFORMULATED data structure for products
    ' clsProductgroup = a list of species, right now
    ' a product is defined
    ' 1. a species
    ' 2. each set belongs to a product group
    ' each group has units
    ' for each group, there is an order of subtypes
    ' for a product group, for each species, a list of subtypes and volumes can be in the file or assumed to be 0
    Public Class clsProductGroup
        Friend Name As String
        Friend LinkName As String
        Friend LinkUnit As String
        Friend cProdSpec(-1) As clsProdSpec ' this should be the same order for each product group
    End Class

    Public Class clsProdSpec
        Friend Species As String
        Friend SpeciesID As Integer
        Friend cSubType(-1) As clsSubType
    End Class

    Public Class clsSubType
        Friend ProductType As String
        Friend ProductTypeID As Integer
        Friend SubType As String
        Friend SubTypeID As Integer
        Friend ProductCategory As clsProductCategory
        Friend dVolumePreOAF(-1) As Double
        Friend dVolume(-1) As Double
    End Class

    Public Class clsProductCategory
        Friend Name As String = ""
        Friend Units As String = ""
        Friend fmtString As String = ""
        Friend isMBF As Boolean = False
        Friend isTemp As Boolean = False
    End Class

    Public Class clsBenefit
        Friend txt(-1) As String
        Friend eRowType As eBenfitRowType = eBenfitRowType.None
        Friend pos As Integer = -1
        Friend vol As Double = 0
        Friend HarvID As Integer = -1
        Friend ProdID As Integer = -1
        Friend SpecID As Integer = -1
        Friend SubTypeID As Integer = -1
        Friend Overriden As Boolean = False
    End Class

    Public Class clsBenefitHotSpot
        ''' <summary>
        ''' Pairs a screen rectangle with the same species, product and subtype id fields that
        ''' clsBenefit carries; -1 means unset.
        ''' </summary>
        Friend rect As Rectangle
        Friend SpecID As Integer = -1
        Friend ProdID As Integer = -1
        Friend SubTypeID As Integer = -1
    End Class

    Public Class clsSpecies
        Friend name As String
        Friend code As String
    End Class

    Public Class clsProductType
        Friend Name As String
        ''' <summary>
        ''' Each entry is one subtype column from the product type's header row, in column order.
        ''' </summary>
        Friend SubType(-1) As clsSubTypeValue
        ''' <summary>
        ''' Only a starting default; LoadProducts overwrites it from the second field when it
        ''' creates a product type.
        ''' </summary>
        Friend ValueYear As Integer = ProgramYear
        Friend cCategory As clsProductCategory
    End Class

    Public Class clsSubTypeValue
        Friend Name As String
        ''' <summary>
        ''' Value(k) belongs to cSpecies(k); slots never given a number in the file stay 0.
        ''' </summary>
        Friend Value(-1) As Double
    End Class

    Friend Sub LoadProducts(ByVal filename As String)
        Dim eTopic As eFileTopicProd
        Dim errmsg As String = ""
        Dim dataType As Integer
        Dim textLine() As String = {}
        Dim txtArray() As String
        Dim lineString As String
        Dim sClassification As String

        ' LoadFile fills textLine; an empty result is treated as a missing file and nothing is
        ' loaded.
        LoadFile(filename, textLine)

        If textLine.GetUpperBound(0) = -1 Then
            AddMsg("Can not load 'ActivityTemplates', file not found: " & filename, eMsgTyp.err)
            Exit Sub
        End If

        ' dataType counts the data lines since the last "*" header. The ProductType section uses
        ' it to tell its first row, its header row and its species rows apart.
        dataType = 0

        Dim iPT As Integer = -1
        For i = 0 To textLine.GetUpperBound(0)
            lineString = textLine(i).Trim
            ' Blank lines are skipped here, so Substring(0, 1) below only runs on non-empty text.
            Select Case lineString
                Case ""
                Case Else
                    Select Case lineString.Substring(0, 1)
                        ' The first character decides the line kind: "'" marks a comment, "*" a
                        ' section header, and anything else is data for the current section.
                        Case "'"
                        Case "*"
                            dataType = 0
                            ' Header matching is case-insensitive under Option Compare Text. An
                            ' unknown header sets the topic to none, so its data lines are ignored
                            ' until the next valid header.
                            Select Case lineString
                                Case "*Species"
                                    eTopic = eFileTopicProd.Species
                                Case "*Category"
                                    eTopic = eFileTopicProd.Category
                                ' Recognised as a header, but no branch below handles its topic,
                                ' so its data lines are read and dropped.
                                Case "*Classification"
                                    eTopic = eFileTopicProd.Classification
                                Case "*ProductType"
                                    eTopic = eFileTopicProd.ProductType
                                Case Else
                                    AddMsg("TOPIC not found:" & lineString, eMsgTyp.warn)
                                    errmsg += "TOPIC not found:" & lineString & vbCrLf
                                    eTopic = eFileTopicProd.none
                            End Select
                        Case Else
                            ' Fields are tab-separated and trimmed one by one where they are used.
                            txtArray = lineString.Split(vbTab)
                            dataType += 1

                            Select Case eTopic
                                Case eFileTopicProd.Species
                                    ReDim Preserve cSpecies(cSpecies.GetUpperBound(0) + 1)
                                    cSpecies(cSpecies.GetUpperBound(0)) = New clsSpecies
                                    cSpecies(cSpecies.GetUpperBound(0)).code = txtArray(0).Trim.ToUpper
                                    cSpecies(cSpecies.GetUpperBound(0)).name = txtArray(1).Trim

                                Case eFileTopicProd.ProductType
                                    'one line per product type
                                    '   type (ft3,scribner), cost) then
                                    '   list of classifications and the value for each species in that order
                                    Select Case dataType
                                        ' The first row after a *ProductType header holds name,
                                        ' value year and category name. dataType resets only at
                                        ' headers, so each product type needs its own header; a
                                        ' second product-type row in the same section would be
                                        ' read as a subtype header row.
                                        Case 1
                                            sClassification = txtArray(0).Trim
                                            iPT = -1
                                            For j = 0 To cProductTypes.GetUpperBound(0)
                                                ' Case-insensitive name match. When the name already
                                                ' exists, the header row that follows rebuilds that
                                                ' entry's subtypes and discards its earlier values.
                                                If cProductTypes(j).Name = sClassification Then
                                                    iPT = j
                                                    Exit For
                                                End If
                                            Next

                                            If iPT = -1 Then
                                                iPT = cProductTypes.GetUpperBound(0) + 1
                                                ReDim Preserve cProductTypes(iPT)
                                                cProductTypes(iPT) = New clsProductType
                                                cProductTypes(iPT).Name = sClassification
                                                cProductTypes(iPT).ValueYear = Convert.ToInt32(txtArray(1).Trim)
                                                cProductTypes(iPT).cCategory = Nothing
                                                ' Needs the Category section to be loaded first.
                                                ' With no match, cCategory stays Nothing and a
                                                ' message box is shown, but loading goes on.
                                                For j = 0 To cProductCategory.GetUpperBound(0)
                                                    If String.Compare(cProductCategory(j).Name, txtArray(2), True) = 0 Then
                                                        cProductTypes(iPT).cCategory = cProductCategory(j)
                                                        Exit For
                                                    End If
                                                Next
                                                If cProductTypes(iPT).cCategory Is Nothing Then
                                                    MessageBox.Show("Category not found: " & txtArray(2))
                                                End If

                                                ReDim cProductTypes(iPT).SubType(-1)
                                            End If

                                        Case 2
                                            ' Column 0 of the header row is a label and is
                                            ' skipped, so n columns give n-1 subtypes. For
                                            ' example, "Spp<tab>A<tab>B" has upper bound 2, giving
                                            ' SubType(0)=A and SubType(1)=B.
                                            ReDim cProductTypes(iPT).SubType(txtArray.GetUpperBound(0) - 1)

                                            For j = 0 To txtArray.GetUpperBound(0) - 1
                                                cProductTypes(iPT).SubType(j) = New clsSubTypeValue
                                                cProductTypes(iPT).SubType(j).Name = txtArray(j + 1).Trim
                                                ' Sized to the species loaded so far, so species
                                                ' added after this point get no value slot.
                                                ReDim cProductTypes(iPT).SubType(j).Value(cSpecies.GetUpperBound(0))
                                            Next

                                        Case Else '3 or higher
                                            Dim iSpec As Integer = -1
                                            Dim sCode As String = txtArray(0).Trim
                                            ' -2 marks "ALL" and stays distinct from -1, which
                                            ' means the code matched no species.
                                            If String.Compare("ALL", sCode, True) = 0 Then
                                                iSpec = -2
                                            Else
                                                For j = 0 To cSpecies.GetUpperBound(0)
                                                    If String.Compare(cSpecies(j).code, sCode, True) = 0 Then
                                                        iSpec = j
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            ' Rows whose code matches no species are skipped
                                            ' without a message.
                                            If iSpec <> -1 Then
                                                For j = 0 To txtArray.GetUpperBound(0) - 1
                                                    ' Data column j+1 feeds SubType(j), and a
                                                    ' non-numeric cell leaves the existing value
                                                    ' unchanged. For example, with subtypes A and B, the
                                                    ' row "ALL 5 7" sets every species to A=5 and B=7; a
                                                    ' later row "DF 6 x" then sets DF's A to 6 and
                                                    ' leaves its B at 7.
                                                    If IsNumeric(txtArray(j + 1).Trim) Then
                                                        If iSpec = -2 Then
                                                            For k = 0 To cSpecies.GetUpperBound(0)
                                                                cProductTypes(iPT).SubType(j).Value(k) = Convert.ToDouble(txtArray(j + 1).Trim)
                                                            Next
                                                        Else
                                                            cProductTypes(iPT).SubType(j).Value(iSpec) = Convert.ToDouble(txtArray(j + 1).Trim)
                                                        End If
                                                    End If
                                                Next
                                            End If
                                    End Select

                                    'one line per product type and value for spp
                                Case eFileTopicProd.Category
                                    ' Each Category row appends one category: name, units and
                                    ' format string.
                                    ReDim Preserve cProductCategory(cProductCategory.GetUpperBound(0) + 1)
                                    cProductCategory(cProductCategory.GetUpperBound(0)) = New clsProductCategory
                                    With cProductCategory(cProductCategory.GetUpperBound(0))
                                        .Name = txtArray(0).Trim
                                        .Units = txtArray(1).Trim
                                        .fmtString = txtArray(2).Trim
                                        ' Units of "MBF" in any letter case set isMBF.
                                        .isMBF = (String.Compare(.Units, "MBF", True) = 0)
                                    End With


                            End Select

                    End Select
            End Select
        Next

        ' Only unknown-topic errors are gathered here; a missing category has already been
        ' reported on its own message box.
        If errmsg <> "" Then
            MessageBox.Show("The following errors occured opening the Products: " & vbCrLf & filename & vbCrLf & vbCrLf & errmsg, "Error Opening Data Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

End Module
