' Reads product data for the web site: promo item groups, the segment, make and model lookups,
' related products, product detail and the item-application search, plus one price-check insert.
' Plain lookups return an open SqlDataReader from RunStoredProcedure. Single-result queries use
' CreateCommand, AddParameter and RunCommand and copy the reader into a DataSet. Multi-table
' results build Exec strings and call GetNestedData to get related parent and child tables.
' ReturnIASearch feeds both ItemWebSearchResults methods, which split its rows into category
' tables; the EU variants differ in their categories and in which child queries they run.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports MAS500wcf
Imports System.Web
Namespace SolleVel.BusinessClasses
    Public Class Products
        Inherits BaseClasses.DataLayer

#Region "Promo Items"

        ''' <summary>
        ''' Both queries pass the parent item ID as a positional argument with its single quotes
        ''' doubled. The caller supplies the last argument, the same slot ReturnIASearch fills with
        ''' the relation name that later code reads through GetChildRows.
        ''' </summary>
        Public Function ReturnPromoItemDetails(ByVal parentItemID As String, ByVal relationship As String) As DataSet
            Dim sqlProcParent As String = "Exec spwcPromoItemDetailsParent '" & Replace(parentItemID, "'", "''") & "'"
            Dim sqlProcChild As String = "Exec spwcPromoItemDetailsChild '" & Replace(parentItemID, "'", "''") & "'"
            Return GetNestedData("PromoItemGroup", sqlProcParent, "PromoItemDetail", sqlProcChild, "ParentItemID", relationship)
        End Function

        ''' <summary>
        ''' Returns an open SqlDataReader built without parameters, and the caller must read it and
        ''' close it.
        ''' </summary>
        Public Function ReturnPromoItemGroups() As SqlDataReader
            Return RunStoredProcedure("spwcPromoItemGroups")
        End Function

#End Region

#Region "Product Search"

        Public Function ReturnBusSegList() As SqlDataReader
            Return RunStoredProcedure("spwcIAReturnBusSegList")
        End Function

        ''' <summary>
        ''' RunStoredProcedure takes the procedure name followed by alternating parameter names and
        ''' values, so each name must stay directly before its value.
        ''' </summary>
        Public Function ReturnMakeList(ByVal busSegID As Integer,
                                       ByVal modelYear As Integer) As SqlDataReader
            Return RunStoredProcedure("spwcIAReturnMakeList",
                                      "BusSegID", busSegID,
                                      "ModelYear", modelYear)
        End Function

        Public Function ReturnModelList(ByVal modelYear As Integer,
                                        ByVal makeID As Integer,
                                        ByVal busSegID As Integer) As SqlDataReader
            Return RunStoredProcedure("spwcIAReturnModelList",
                                      "MakeID", makeID,
                                      "ModelYear", modelYear,
                                      "BusSegID", busSegID)
        End Function

        Public Function ReturnRelatedProducts(ByVal itemID As String,
                                              ByVal modelYear As Integer,
                                              ByVal modelID As Integer) As DataSet
            ' Runs only the parent procedure with typed parameters and returns that single result
            ' set. ReturnRelatedProductsEU also runs the child procedure and nests its attribute
            ' rows.
            CreateCommand("spwcProductsReturnRelatedProductsParent")
            AddParameter("ItemID", itemID)
            AddParameter("ModelYear", modelYear)
            AddParameter("ModelID", modelID)

            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        End Function

        Public Function ReturnRelatedProductsEU(ByVal itemID As String,
                                              ByVal modelYear As Integer,
                                              ByVal modelID As Integer) As DataSet
            ' The integers are concatenated without quotes, so itemID AB'C, modelYear 5 and
            ' modelID 7 yield Exec spwcProductsReturnRelatedProductsParent @ItemID = 'AB''C',
            ' @ModelYear = 5, @ModelID = 7. The child query uses the same values, so its rows line
            ' up with the parent rows on ItemID.
            Dim sqlProcParent As String = "Exec spwcProductsReturnRelatedProductsParent @ItemID = '" & _
                                            Replace(itemID, "'", "''") & "', @ModelYear = " & _
                                            modelYear & ", @ModelID = " & _
                                            modelID & ""
            Dim sqlProcChild As String = "Exec spwcProductsReturnRelatedProductsChild  @ItemID = '" & _
                                            Replace(itemID, "'", "''") & "', @ModelYear = " & _
                                            modelYear & ", @ModelID = " & _
                                            modelID & ""
            Return GetNestedData("tblProducts",
                                 sqlProcParent,
                                 "tblProductAttributes",
                                 sqlProcChild,
                                 "ItemID", BaseClasses.Common.NestedData)
        End Function

        Public Function ReturnProductList() As DataSet
            Try
                ' Loads every item through one reader and copies the result into a DataSet.
                Return ConvertDataReaderToDataSet(RunStoredProcedure("spwcProductsReturnALLItems"))
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function InsertProductPriceCheck(ByVal erpCustID As String,
                                                ByVal itemID As String,
                                                ByVal price As Decimal) As Integer
            Try
                CreateCommand("spwcProductsInsertProductPriceCheck")
                AddParameter("ERPCustID", erpCustID)
                AddParameter("ItemID", itemID)
                AddParameter("Price", price)

                ' Whatever RunCommand yields for OutputType.ReturnValue is converted to Integer. A
                ' Nothing result becomes 0, and a value that cannot be read as a number throws,
                ' which the catch rethrows.
                Return CType(RunCommand(OutputType.ReturnValue), Integer)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function ReturnProductDetail(ByVal itemID As String,
                                            ByVal appID As Integer,
                                            ByVal RetailPrice As Double) As DataSet
            ' All five Exec strings carry the same quoted item identifier. RetailPrice goes only
            ' to the parent query, and the applications and BOM queries take no AppID.
            Dim spwcParentProductDetail As String = "Exec spwcProductsReturnProductDetailParent @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ", @RetailPrice = " & _
                                            RetailPrice & ""
            Dim spwcProductDetail As String = "Exec spwcProductsReturnProductDetailChild @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductApplications As String = "Exec spwcProductsReturnProductApplications @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "'"
            Dim spwcProductImptNotes As String = "Exec spwcProductsReturnProductNotes @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductBOMItems As String = "Exec spwcProductsReturnProductBOMItems @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "'"

            ' GetNestedData receives five table-name and query pairs, then the ItemID key, then
            ' the value that other calls pass in the relation-name slot, then three more names in
            ' the same order as the three extra tables.
            Return GetNestedData("tblProducts", spwcParentProductDetail, "tblProductAttributes", spwcProductDetail, "tblProductApplications", spwcProductApplications, "tblProductNotes", spwcProductImptNotes, "tblProductBOMItems", spwcProductBOMItems, "ItemID", BaseClasses.Common.NestedData, "ApplicationData", "ImptNotesData", "BOMItemData")
        End Function

        Public Function ReturnProductDetailEU(ByVal itemID As String,
                                            ByVal appID As Integer) As DataSet
            ' Follows the same pattern as ReturnProductDetail, but without a retail price. Its
            ' third table holds rows from spwcProductsReturnProductAttributes, so consumers must
            ' read tblProductAttributes_2 and AddlSpecsData rather than tblProductApplications and
            ' ApplicationData.
            Dim spwcParentProductDetail As String = "Exec spwcProductsReturnProductDetailParent @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductDetail As String = "Exec spwcProductsReturnProductDetailChild @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductAddlSpecs As String = "Exec spwcProductsReturnProductAttributes @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductImptNotes As String = "Exec spwcProductsReturnProductNotes @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "', @AppID = " & _
                                            appID & ""
            Dim spwcProductBOMItems As String = "Exec spwcProductsReturnProductBOMItems @ItemIdentifier = '" & _
                                            Replace(itemID, "'", "''") & "'"
            Return GetNestedData("tblProducts", spwcParentProductDetail, "tblProductAttributes", spwcProductDetail, "tblProductAttributes_2", spwcProductAddlSpecs, "tblProductNotes", spwcProductImptNotes, "tblProductBOMItems", spwcProductBOMItems, "ItemID", BaseClasses.Common.NestedData, "AddlSpecsData", "ImptNotesData", "BOMItemData")
        End Function

        Public Function ReturnIASearch(ByVal cartID As Integer,
                                       ByVal modelYear As Integer,
                                       ByVal modelID As Integer) As DataSet
            ' The cart, year and model are integers, so they go in unquoted. Both queries use the
            ' same three values.
            Dim spwcParentIAResults As String = "Exec spwcCIIS_ItemSearchWeb @CartID = " & _
                                                cartID & ", @ModelYear = " & _
                                                modelYear & ", @ModelID = " & _
                                                modelID & ""
            Dim spwcChildIAResults As String = "Exec spwcCIIS_ItemSearchWebAttr  @CartID = " & _
                                                cartID & ", @ModelYear = " & _
                                                modelYear & ", @ModelID = " & _
                                                modelID & ""

            ' Links the two tables on RelItemAppID under the name relItemAttr. Both
            ' ItemWebSearchResults methods look up child rows by that exact name, so renaming it
            ' here breaks them.
            Return GetNestedData("tblItems", spwcParentIAResults, "tblItemAttributes", spwcChildIAResults, "RelItemAppID", "relItemAttr")
        End Function

        ''' <summary>
        ''' Runs the item search once and redistributes its rows into per-category tables, each
        ''' category with its own relation to its attribute rows.
        ''' </summary>
        Public Function ReturnItemWebSearchResults(ByVal cartID As Integer,
                                                   ByVal modelYear As Integer,
                                                   ByVal modelID As Integer) As DataSet
            Dim rows() As DataRow
            Dim childRows() As DataRow
            Dim dsAll As New DataSet()
            Dim dsResults As New DataSet()
            Try
                dsResults = ReturnIASearch(cartID, modelYear, modelID)
                ' Clone copies only the schema, so tables 0 to 5 are empty copies of the item
                ' table and tables 6 to 11 are empty copies of the attribute table. Each
                ' category's items sit at index n and its attributes at n + 6, and the loops below
                ' rely on that pairing.
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(0).TableName = "tblSinglePistons"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(1).TableName = "tblPistonKits"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(2).TableName = "tblClutchComponents"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(3).TableName = "tblCranksRods"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(4).TableName = "tblCamsValves"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(5).TableName = "tblMiscItems"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(6).TableName = "tblSinglePistonsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(7).TableName = "tblPistonKitsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(8).TableName = "tblClutchComponentsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(9).TableName = "tblCranksRodsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(10).TableName = "tblCamsValvesAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(11).TableName = "tblMiscItemsAttr"


                ' single pistons
                rows = dsResults.Tables(0).Select("ItemTypeID = " & WebHelpers.SearchTabSinglePistons, "BoreSize Asc")

                ' The rows selected above keep their BoreSize order when imported. Each item's
                ' attribute rows are found through relItemAttr in the search result and copied
                ' into the matching attribute table, so every copied child row has its parent in
                ' this category.
                For Each dr As DataRow In rows
                    dsAll.Tables(0).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(6).ImportRow(r)

                    Next
                Next
                ' The relation is added only after the rows are copied. By default Relations.Add
                ' also creates a unique constraint on the parent RelItemAppID and a foreign key on
                ' the child, so a RelItemAppID repeated within one category makes this line throw.
                dsAll.Relations.Add("SinglePistonsAttr", _
                dsAll.Tables("tblSinglePistons").Columns("RelItemAppID"), _
                dsAll.Tables("tblSinglePistonsAttr").Columns("RelItemAppID"))

                ' piston kits
                rows = dsResults.Tables(0).Select("ItemTypeID = " & WebHelpers.SearchTabPistonKits, "BoreSize Asc")

                For Each dr As DataRow In rows
                    dsAll.Tables(1).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(7).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("PistonKitsAttr", _
                dsAll.Tables("tblPistonKits").Columns("RelItemAppID"), _
                dsAll.Tables("tblPistonKitsAttr").Columns("RelItemAppID"))

                ' clutch components
                rows = dsResults.Tables(0).Select("ItemTypeID IN(" & WebHelpers.SearchTabClutchComponents & ")", "ItemType Asc, Price Desc")

                ' The clutch filter is built as ItemTypeID IN(...), so SearchTabClutchComponents
                ' must be a comma-separated list of IDs, while the single-piston and kit filters
                ' use =, so their values must be single IDs. These tables sort by ItemType and
                ' then by highest Price first.
                For Each dr As DataRow In rows
                    dsAll.Tables(2).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(8).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("ClutchComponentsAttr", _
                dsAll.Tables("tblClutchComponents").Columns("RelItemAppID"), _
                dsAll.Tables("tblClutchComponentsAttr").Columns("RelItemAppID"))

                ' cranks/rods
                rows = dsResults.Tables(0).Select("ItemTypeID IN(" & WebHelpers.SearchTabCranksRods & ")", "ItemType Asc, Price Desc")

                For Each dr As DataRow In rows
                    dsAll.Tables(3).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(9).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("CranksRodsAttr", _
                dsAll.Tables("tblCranksRods").Columns("RelItemAppID"), _
                dsAll.Tables("tblCranksRodsAttr").Columns("RelItemAppID"))

                ' cams/valves
                rows = dsResults.Tables(0).Select("ItemTypeID IN(" & WebHelpers.SearchTabCamsValves & ")", "ItemType Asc, Price Desc")

                For Each dr As DataRow In rows
                    dsAll.Tables(4).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(10).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("CamsValvesAttr", _
                dsAll.Tables("tblCamsValves").Columns("RelItemAppID"), _
                dsAll.Tables("tblCamsValvesAttr").Columns("RelItemAppID"))

                ' misc
                rows = dsResults.Tables(0).Select("ItemTypeID NOT IN(" & WebHelpers.SearchTabMiscItems & ")", "ItemType Asc, Price Desc")

                ' Misc is a complement: any row whose ItemTypeID is not in SearchTabMiscItems
                ' lands here, whatever the other four filters have already taken.
                For Each dr As DataRow In rows
                    dsAll.Tables(5).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(11).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("MiscItemsAttr", _
                dsAll.Tables("tblMiscItems").Columns("RelItemAppID"), _
                dsAll.Tables("tblMiscItemsAttr").Columns("RelItemAppID"))

                ' The result holds six item tables, six attribute tables and six relations named
                ' after the categories, and consumers look them up by those names.
                Return dsAll
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function ReturnItemWebSearchResultsEU(ByVal cartID As Integer,
                                                     ByVal modelYear As Integer,
                                                     ByVal modelID As Integer) As DataSet
            Dim rows() As DataRow
            Dim childRows() As DataRow
            Dim dsAll As New DataSet()
            Dim dsResults As New DataSet()
            Try
                ' Regroups the search rows the same way as ReturnItemWebSearchResults, but uses
                ' fixed type IDs instead of the WebHelpers lists.
                dsResults = ReturnIASearch(cartID, modelYear, modelID)

                ' There are only three categories here. Tables 0 to 2 hold items and tables 3 to 5
                ' hold their attributes, so each attribute table sits three places after its item
                ' table.
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(0).TableName = "tblSinglePistons"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(1).TableName = "tblPistonKits"
                dsAll.Tables.Add(dsResults.Tables(0).Clone())
                dsAll.Tables(2).TableName = "tblMiscItems"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(3).TableName = "tblSinglePistonsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(4).TableName = "tblPistonKitsAttr"
                dsAll.Tables.Add(dsResults.Tables(1).Clone())
                dsAll.Tables(5).TableName = "tblMiscItemsAttr"

                ' single pistons
                rows = dsResults.Tables(0).Select("ItemTypeID = 2", "BoreSize Asc")

                ' The filters are hard-coded: ItemTypeID 2 goes to single pistons, 1 goes to
                ' piston kits, and misc takes every other value. A row with a non-null ItemTypeID
                ' therefore lands in exactly one table.
                For Each dr As DataRow In rows
                    dsAll.Tables(0).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(3).ImportRow(r)

                    Next
                Next
                ' This relation is named SinglePistonAttr, without the s used in the non-EU
                ' method, so callers reading its child rows must use this exact name.
                dsAll.Relations.Add("SinglePistonAttr", _
                dsAll.Tables("tblSinglePistons").Columns("RelItemAppID"), _
                dsAll.Tables("tblSinglePistonsAttr").Columns("RelItemAppID"))

                ' piston kits
                rows = dsResults.Tables(0).Select("ItemTypeID = 1", "BoreSize Asc")

                For Each dr As DataRow In rows
                    dsAll.Tables(1).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(4).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("PistonKitsAttr", _
                dsAll.Tables("tblPistonKits").Columns("RelItemAppID"), _
                dsAll.Tables("tblPistonKitsAttr").Columns("RelItemAppID"))

                ' misc
                rows = dsResults.Tables(0).Select("ItemTypeID <> 1 AND ItemTypeID <> 2", "ItemType Asc, Price Desc")

                For Each dr As DataRow In rows
                    dsAll.Tables(2).ImportRow(dr)
                    childRows = dr.GetChildRows("relItemAttr")
                    For Each r As DataRow In childRows
                        dsAll.Tables(5).ImportRow(r)

                    Next
                Next
                dsAll.Relations.Add("MiscItemsAttr", _
                dsAll.Tables("tblMiscItems").Columns("RelItemAppID"), _
                dsAll.Tables("tblMiscItemsAttr").Columns("RelItemAppID"))

                Return dsAll
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region

    End Class
End Namespace
