' Holds the rows of SYSTEM_SystemProducts in memory and keeps them in step with the configuration
' database. SystemProduct is a plain value object with ID, name, code and support site, compared
' by ID or by name and copied field by field. SystemProducts loads every row through
' ConfigDatabase.Singleton into two indexes, one keyed by ID and one by lowercased name, which
' AddProduct and RemoveProduct keep in step. Loading, saving and deleting each open and close
' their own connection. Option Compare Text makes string equality with = ignore case.
Option Compare Text

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado

Public Class SystemProduct
    Implements ICloneable

    ''' <summary>
    ''' Fixed product names; the name lookups in SystemProducts lowercase their key, so these match
    ''' a stored name whatever its case.
    ''' </summary>
    Public Const SYSTEM_PRODUCT_NAME_BUDGETLINK As String = "BudgetLink"
    Public Const SYSTEM_PRODUCT_NAME_CASHFLOWLINK As String = "CashFlowLink"
    Public Const SYSTEM_PRODUCT_NAME_DIRECTDEBITSLINK As String = "DirectDebitsLink"
    Public Const SYSTEM_PRODUCT_NAME_ELECTRONICPAYMENTSLINK As String = "ElectronicPaymentsLink"
    Public Const SYSTEM_PRODUCT_NAME_FORMLINK As String = "FormLink"
    Public Const SYSTEM_PRODUCT_NAME_TIMESHEETLINK As String = "TimesheetLink"
    '
    Private m_intSystemProductID As Int32
    Private m_strProductName As String = ""
    ''' <summary>
    ''' A Byte, so the code stays within 0 to 255; CreateNewProductCode only produces 1 to 254.
    ''' </summary>
    Private m_intProductCode As Byte
    Private m_strSupportWebsite As String = ""

    Public Property SystemProductID() As Int32
        Get
            Return m_intSystemProductID
        End Get
        Set(Value As Int32)
            m_intSystemProductID = Value
        End Set
    End Property

    Public Property ProductName() As String
        Get
            Return m_strProductName
        End Get
        Set(Value As String)
            m_strProductName = Value
        End Set
    End Property

    Public Property ProductCode() As Byte
        Get
            Return m_intProductCode
        End Get
        Set(Value As Byte)
            m_intProductCode = Value
        End Set
    End Property

    Public Property SupportWebsite() As String
        Get
            Return m_strSupportWebsite
        End Get
        Set(Value As String)
            m_strSupportWebsite = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the name alone, so a product shows as its name wherever it is turned into text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (m_strProductName)
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Equals - this method has been overriden to allow for more flexible checking
    '''   of object equality
    ''' </summary>
    ''' <param name="obj">The object to compare to this one</param>
    ''' <returns>A boolean value indicates equivalence</returns>
    ''' <history>
    ''' 	9/9/2005	Created
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Takes three kinds of argument: another SystemProduct or an Integer matches on
        ' SystemProductID, and a String matches on ProductName. Any other type, including a Long
        ' or Short holding an ID, gives False.
        If obj Is Nothing Then
            Return (False)

        ElseIf obj Is Me Then
            Return (True)

        ElseIf TypeOf obj Is SystemProduct Then
            Return (SystemProductID = CType(obj, SystemProduct).SystemProductID)

        ElseIf TypeOf obj Is String Then
            ' Under Option Compare Text this comparison ignores case, so "formlink" equals a
            ' product named "FormLink".
            Return (ProductName = CStr(obj))

        ElseIf TypeOf obj Is Integer Then
            Return (SystemProductID = CInt(obj))

        Else
            Return (False)
        End If
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Base clone method that does a straight copy of all the object's properties
    ''' </summary>
    ''' <returns>A clone of the object</returns>
    ''' <history>
    '''     9/9/2005	Created
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Public Function Clone() As SystemProduct
        ' Returns a separate SystemProduct holding the same four values; changing the clone leaves
        ' this one as it was.
        Return (CType(InternalClone(), SystemProduct))
    End Function

    Private Function InternalClone() As Object Implements ICloneable.Clone
        ' Any error while copying is passed over and the new object is still returned.
        On Error Resume Next

        Dim objSystemProduct As New SystemProduct

        objSystemProduct.Copy(Me)

        Return (objSystemProduct)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Copies another object into this one
    ''' </summary>
    ''' <param name="o">The source object</param>
    ''' <history>
    ''' 	9/9/2005	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Sub Copy(o As SystemProduct)
        ' Errors are passed over; with a Nothing source each step fails on its own and this object
        ' keeps all its values.
        On Error Resume Next

        SystemProductID = o.SystemProductID
        ProductName = o.ProductName
        ProductCode = o.ProductCode
        SupportWebsite = o.SupportWebsite
    End Sub
End Class

Public Class SystemProducts
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Both indexes hold the same SystemProduct objects. The ID index answers ItemByID and Count,
    ''' while the name index, keyed by lowercased ProductName, answers name lookups, position
    ''' lookups and enumeration.
    ''' </summary>
    Private m_objProductsByID As SafeDictionary(Of Int32, SystemProduct)
    Private m_objProductsByName As SafeSortedList(Of String, SystemProduct)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Fresh empty indexes; Populate calls this before loading so a reload keeps no stale
        ' entries.
        m_objProductsByID = New SafeDictionary(Of Int32, SystemProduct)
        m_objProductsByName = New SafeSortedList(Of String, SystemProduct)
    End Sub

    Public ReadOnly Property Count() As Int32
        Get
            ' Counts the ID index while positions come from the name index; the two agree only
            ' while each product has a distinct ID and a distinct lowercased name.
            Return m_objProductsByID.Count
        End Get
    End Property

    Default Public ReadOnly Property ItemByIndex(Index As Int32) As SystemProduct
        Get
            ' Position within the name index, the same order GetEnumerator and ToArray use.
            Return m_objProductsByName.SafeItemByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ItemByID(intID As Int32) As SystemProduct
        Get
            Return m_objProductsByID.SafeItem(intID)
        End Get
    End Property

    Public ReadOnly Property ItemByName(strName As String) As SystemProduct
        Get
            ' Lowercasing the key makes the lookup ignore case, matching how AddProduct stores
            ' names; a Nothing name throws before the lookup.
            Return m_objProductsByName.SafeItem(strName.ToLower())
        End Get
    End Property

    Public ReadOnly Property Exists(strName As String) As Boolean
        Get
            ' Uses the same lowercased key as ItemByName, so "budgetlink" and "BudgetLink" both
            ' report True for a stored BudgetLink.
            Return m_objProductsByName.ContainsKey(strName.ToLower)
        End Get
    End Property

    ' ADD/REMOVE PRODUCTS ----------------------------------------------------------------------------------------
    Public Function Populate(Optional objEvents As ScrollingProgressEvents = Nothing) As Boolean
        ' Reloads the collection and returns True only if every row was read; on failure it
        ' returns False and the indexes keep whatever rows were added before the error. Progress
        ' text goes out before the work, and the success or failure mark goes out from Finally, so
        ' it is sent on both paths.
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As Recordset = Nothing
        Dim strSQL As String
        Dim objProduct As SystemProduct
        Dim blnSuccess As Boolean = False

        Try
            If (objEvents IsNot Nothing) Then
                objEvents.AddProgressTextEvent.FireEvent("Retrieving products ... ")
            End If

            ' CLEAR THE COLLECTIONS
            Clear()

            ' OPEN THE DATABASE
            objConfigDatabase = ConfigDatabase.Singleton
            objConfigDatabase.OpenConnection()

            strSQL = " SELECT *  FROM SYSTEM_SystemProducts " & _
                        " ORDER BY SYSTEM_SystemProducts.ProductName"

            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQL)

            Do Until objRecordset.EOF
                objProduct = New SystemProduct
                objProduct.SystemProductID = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemProductID").Value, 0)
                objProduct.ProductName = ValidationWrapper.SafeString(objRecordset.Fields("ProductName").Value, "")
                objProduct.ProductCode = ValidationWrapper.SafeByte(objRecordset.Fields("ProductCode").Value, CByte(0))
                objProduct.SupportWebsite = ValidationWrapper.SafeString(objRecordset.Fields("SupportWebsite").Value, "")

                ' Adds to both indexes, keyed by the ID and lowercased name just read.
                AddProduct(objProduct)

                objRecordset.MoveNext()
            Loop

            ' Set just before the Return so Finally reports success only when the loop finished.
            blnSuccess = True
            Return (True)

        Catch objException As Exception
            ' The exception is discarded; the caller only sees False.
            Return (False)

        Finally
            If (objRecordset IsNot Nothing) Then
                ' The recordset is closed before the connection, in Finally, so both are released
                ' whether or not reading failed.
                objRecordset.Close()
            End If
            objRecordset = Nothing

            If (objConfigDatabase IsNot Nothing) Then
                objConfigDatabase.CloseConnection()
            End If
            objConfigDatabase = Nothing

            If (objEvents IsNot Nothing) Then
                objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
            End If
        End Try
    End Function

    Public Sub RenameProduct(objProduct As SystemProduct, strOldName As String, strNewName As String)
        ' Moves the name-index entry from the old lowercased key to the new one. ProductName on
        ' the object and the ID index are untouched, so the caller sets the name itself.
        m_objProductsByName.ReplaceKey(strOldName.ToLower(), strNewName.ToLower())
    End Sub

    ''' <summary>
    ''' Deletes from the database first, then from memory. RemoveProductFromDatabase swallows its
    ''' errors, so the product leaves the collections even when the delete failed.
    ''' </summary>
    Public Sub RemoveProduct(objProduct As SystemProduct)
        ' DELETE THE PRODUCT AND ITS EDITIONS FROM THE DATABASE
        RemoveProductFromDatabase(objProduct)

        ' REMOVE THE PRODUCT FROM THE COLLECTIONS
        RemoveProductFromCollections(objProduct)
    End Sub

    Private Sub RemoveProductFromDatabase(objProduct As SystemProduct)
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim strSQL As String

        Try
            objConfigDatabase = ConfigDatabase.Singleton
            objConfigDatabase.OpenConnection()

            ' Edition rows that refer to the product are deleted before the product row, so none
            ' is left pointing at a missing product.
            strSQL = " DELETE *  FROM SYSTEM_SystemEditions " & _
                     " WHERE (SystemProductID = " & objProduct.SystemProductID & ") "
            objConfigDatabase.RunStatement(strSQL, , , True)

            strSQL = " DELETE *  FROM SYSTEM_SystemProducts " & _
                     " WHERE (SystemProductID = " & objProduct.SystemProductID & ") "
            objConfigDatabase.RunStatement(strSQL, , , True)

        Catch objException As Exception
        Finally
            If (objConfigDatabase IsNot Nothing) Then
                objConfigDatabase.CloseConnection()
            End If
            objConfigDatabase = Nothing
        End Try
    End Sub

    Private Sub RemoveProductFromCollections(objProduct As SystemProduct)
        ' Keys are rebuilt from the product's current ID and name, so they must still be the ones
        ' it was indexed under; after a name change RenameProduct has to have run.
        m_objProductsByID.SafeRemove(objProduct.SystemProductID)
        m_objProductsByName.SafeRemove(objProduct.ProductName.ToLower)
    End Sub

    Public Sub AddProduct(objProduct As SystemProduct)
        m_objProductsByID.SafeAdd(objProduct.SystemProductID, objProduct)
        ' Both indexes get the same object; lowercasing the name key is what makes ItemByName and
        ' Exists ignore case.
        m_objProductsByName.SafeAdd(objProduct.ProductName.ToLower(), objProduct)
    End Sub

    ''' <summary>
    ''' Writes the product to SYSTEM_SystemProducts and returns True on success. The row is looked
    ''' up by SystemProductID, and when none matches a new row is added. The in-memory indexes are
    ''' not updated here.
    ''' </summary>
    Public Function SaveProduct(objProduct As SystemProduct) As Boolean
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As Recordset = Nothing
        Dim strSQL As String

        Try
            ' CREATE DATABASE CONNECTION
            objConfigDatabase = ConfigDatabase.Singleton()
            objConfigDatabase.OpenConnection()

            strSQL = " SELECT *  FROM SYSTEM_SystemProducts " & _
                        " WHERE SystemProductID = " & objProduct.SystemProductID & " "

            objRecordset = objConfigDatabase.OpenWriteRecordset(strSQL)

            ' No matching row means insert; otherwise the existing row is overwritten.
            ' SystemProductID itself is never written.
            If (objRecordset.EOF = True) Then
                objRecordset.AddNew()
            End If

            objRecordset.Fields("ProductName").Value = objProduct.ProductName
            objRecordset.Fields("ProductCode").Value = objProduct.ProductCode
            objRecordset.Fields("SupportWebsite").Value = objProduct.SupportWebsite

            objRecordset.Update()
            ' Copied back after Update so a newly inserted product takes the ID its stored row
            ' holds.
            objProduct.SystemProductID = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemProductID").Value, 0)

            Return (True)

        Catch objException As Exception
            Return (False)

        Finally
            If (objRecordset IsNot Nothing) Then
                objRecordset.Close()
            End If
            objRecordset = Nothing

            If (objConfigDatabase IsNot Nothing) Then
                objConfigDatabase.CloseConnection()
            End If
            objConfigDatabase = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gives the name "New Product" and a random code; the ID stays 0 until SaveProduct sets it
    ''' from the stored row.
    ''' </summary>
    Public Shared Function CreateNewProduct() As SystemProduct
        Dim objProduct As SystemProduct

        objProduct = New SystemProduct
        objProduct.ProductName = "New Product"
        objProduct.ProductCode = CreateNewProductCode()

        Return (objProduct)
    End Function

    Public Shared Function CreateNewProductCode() As Byte
        Dim objRandom As New Random
        ' Random.Next excludes its upper bound, so the code is 1 to 254 and never 0 or 255. Codes
        ' are not checked against existing products, so two products can get the same code.
        Return CByte(objRandom.Next(1, 255))
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates the name index's values, so For Each yields SystemProduct objects in that
        ' index's order.
        Return (m_objProductsByName.Values.GetEnumerator())
    End Function

    Public Function ToArray() As Object()
        ' Takes its contents from the name index, like GetEnumerator.
        Return (m_objProductsByName.ToArray)
    End Function

End Class
