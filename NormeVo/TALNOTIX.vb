Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Class TALNOTIX

#Region "  *-  Start of Get Values section -*  "

    ''' <summary>
    ''' The shared fields below back the result properties. Each prompt writes its field only on
    ''' success, so a cancelled prompt leaves the previous result in place, and all callers read the
    ''' same values.
    ''' </summary>
    Private Shared SelentityCount As Integer = 0
    Private Shared UseThisSelectionResult As PromptSelectionResult
    Private Shared UseThisSelectionOption As PromptSelectionOptions = Nothing
    ''' <summary>
    ''' One options object serves every selection prompt. MessageForAdding and AllowDuplicates
    ''' carry over from the previous call unless the caller sets them again; SsGetOneText sets
    ''' SingleOnly back once it has its pick.
    ''' </summary>
    Private Shared SelOpts As New PromptSelectionOptions()
    Private Shared LtErrorMsg As String
    Private Shared accirCircle As Autodesk.AutoCAD.Interop.Common.AcadCircle
    Private Shared cirCircle As Circle
    Private Shared iInt As Integer
    Private Shared dDBL As Double
    Private Shared plPL As Polyline
    Private Shared pl3D As Polyline3d
    Private Shared pt3D As Point3d
    Private Shared dSlope As Double
    Private Shared abrBlkRef As Autodesk.AutoCAD.Interop.Common.AcadBlockReference
    Private Shared ssSelSet As SelectionSet
    Private Shared acSelSet As SelectionSet
    Private Shared idArray() As ObjectId
    Private Shared TransMan As Autodesk.AutoCAD.DatabaseServices.TransactionManager
    Private Shared tX As Transaction
    Private Shared idId As ObjectId
    Private Shared eEntity As Entity
    Private strMessage As String
    Private Response As MsgBoxResult


    ' Active document
    Public Shared ReadOnly Property acDoc() As Document
        Get
            ' MdiActiveDocument is Nothing when no drawing is open, and Db, Ed and ThisDrawing
            ' then throw.
            Return Application.DocumentManager.MdiActiveDocument
        End Get
    End Property

    ' Database of the active document
    Public Shared ReadOnly Property Db() As Database
        Get
            Return acDoc.Database
        End Get
    End Property

    ' Editor of the active document
    Public Shared ReadOnly Property Ed() As Editor
        Get
            Return acDoc.Editor
        End Get
    End Property

    ' COM document of the active document
    Public Shared ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return acDoc.AcadDocument
        End Get
    End Property

    ' ACAD circle accirResult
    Public Shared Property accirResult() As Autodesk.AutoCAD.Interop.Common.AcadCircle
        Get
            accirResult = accirCircle
        End Get
        Set(ByVal value As Autodesk.AutoCAD.Interop.Common.AcadCircle)
            accirCircle = value
        End Set
    End Property

    ' Circle cirResult
    Public Shared Property cirResult() As Circle
        Get
            cirResult = cirCircle
        End Get
        Set(ByVal value As Circle)
            cirCircle = value
        End Set
    End Property

    ' ACAD Slect set
    Public Shared Property ObjSelectionSet() As SelectionSet
        Get
            ObjSelectionSet = acSelSet
        End Get
        Set(ByVal acssResult As SelectionSet)
            acSelSet = acssResult
        End Set
    End Property

    'linetype error

    Public Shared Property LtError() As String
        Get
            LtError = LtErrorMsg
        End Get
        Set(ByVal Value As String)
            LtErrorMsg = Value
        End Set
    End Property


    ' Integer result
    Public Shared Property iResult() As Integer
        Get
            iResult = iInt
        End Get
        Set(ByVal value As Integer)
            iInt = value

        End Set
    End Property


    ' Double result
    Public Shared Property dResult() As Double
        Get
            dResult = dDBL
        End Get
        Set(ByVal Value As Double)
            dDBL = Value
        End Set
    End Property

    ' Select set result
    Public Shared Property ssResult() As SelectionSet
        Get
            ssResult = ssSelSet
        End Get
        Set(ByVal selSet As SelectionSet)
            ssSelSet = selSet
        End Set
    End Property

    ' Polyline result
    Public Shared Property plResult() As Polyline
        Get
            plResult = plPL
        End Get
        Set(ByVal PlResult As Polyline)

            plPL = PlResult
        End Set
    End Property

    ' 3d Polyline result
    Public Shared Property pl3dResult() As Polyline3d
        Get
            pl3dResult = pl3D
        End Get
        Set(ByVal pl3DResult As Polyline3d)

            pl3D = pl3DResult
        End Set
    End Property

    ' Point result
    Public Shared Property pt3dResult() As Point3d
        Get
            pt3dResult = pt3D
        End Get
        Set(ByVal pt3DResult As Point3d)

            pt3D = pt3DResult
        End Set
    End Property

    'Slope

    Public Shared Property Slope() As Double
        Get
            Slope = dSlope
        End Get
        Set(ByVal scSlope As Double)
            dSlope = scSlope
        End Set
    End Property

    ' ACAD BlockReference 
    Public Shared Property abrResult() As Autodesk.AutoCAD.Interop.Common.AcadBlockReference
        Get
            abrResult = abrBlkRef
        End Get
        Set(ByVal abrBR As Autodesk.AutoCAD.Interop.Common.AcadBlockReference)
            abrBlkRef = abrBR
        End Set
    End Property


    ''' <summary>
    ''' ssType is a DXF entity name such as "CIRCLE" or "INSERT". It is matched against group code 0
    ''' of each entity.
    ''' </summary>
    Public Shared Function GetSelSet(ByVal ssType As String) As Boolean

        ' Boolean.  Function to verify successful selection of entities by the user.
        Dim func As Boolean = False

        ' Array of filters (usefull if more than one requirement is needed for selection).
        Dim aFilters(0) As TypedValue

        ' Lets create a Transaction
        ' Create a new transaction (used for managing database resident objects).
        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            ' Set the first (and only in this case) object of the filter to the given type
            aFilters.SetValue(New TypedValue(DxfCode.Start, ssType), 0)

            ' Set the selection filter to our array.
            Dim sFilter As New SelectionFilter(aFilters)

            ' Create a new selection set for this viewport by prompting the user
            ' to select objects (with the above filters).
            Dim PromptResult As PromptSelectionResult = Ed.GetSelection(sFilter)

            ' If we get something, we then set the selection set.
            If PromptResult.Status = PromptStatus.OK Then

                'Function valid
                func = True

                ' The selection set equals the selection result set.
                ObjSelectionSet = PromptResult.Value
                ' Only an OK status commits and returns True. Otherwise nothing is stored and the
                ' earlier selection stays.
                Tr.Commit()
            End If
        End Using
        ' Return the boolean value.
        Return func

    End Function

    'function GetCircleDoWhileValid      gets a circle.

    Public Shared Function GetCircleDoWhileValid() As Boolean

        'passed boolean
        Dim bGetCircleDoWhileValid As Boolean

        ' Create the prompt options for an entity selection.
        Dim pEntity As New PromptEntityOptions(vbCr + "Select a circle: ")

        'cancel message
        pEntity.SetRejectMessage(vbCr + "You must select a CIRCLE!")
        ' True requires an exact Circle. Classes derived from Circle are rejected with the message
        ' above.
        pEntity.AddAllowedClass(GetType(Circle), True)

        ' Don't allow the user to hit enter.
        pEntity.AllowNone = False


        'initialize boolean
        bGetCircleDoWhileValid = False

        'I think this is a transaction 
        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            'Get the entity results
            Dim PromptResult As PromptEntityResult = Ed.GetEntity(pEntity)

            'set boolean is ok
            If PromptResult.Status = PromptStatus.OK Then
                bGetCircleDoWhileValid = True

                'set result condition

                Dim CirEnt As Entity = Tr.GetObject _
                (PromptResult.ObjectId, OpenMode.ForRead)

                ' AcadObject is the entity's COM object, which the AcadCircle result holds.
                accirResult = CirEnt.AcadObject

                Tr.Commit()


            Else
                MsgBox(pEntity.Message)

            End If

        End Using

        'Return boolean

        Return bGetCircleDoWhileValid

    End Function

#End Region

#Region "  *-  Start of get values from drawing section -*  "


    ' This function creates a layer. Will not write over exiting layer.
    Public Shared Function CreateLayer(ByVal clName As String, ByVal clColor As Integer, Optional ByVal clPlotStyle As String = "normal", Optional ByVal clLineType As String = "Continuous", Optional ByVal clCurrent As Boolean = False) As Boolean

        ' Boolean to verfy if we created the layer(True), or if it already exists(False)
        Dim Layer As Boolean

        ' Tranaction manager
        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            ' Layer table
            Dim Lt As LayerTable = Tr.GetObject(Db.LayerTableId, OpenMode.ForRead)

            ' Holder for a color
            Dim lColor As Color

            ' Lets make sure the layer does not exist
            If Not (Lt.Has(clName)) Then

                ' Editing permissions on layer table
                Lt.UpgradeOpen()

                ' Empty layer record
                Dim ltr As New LayerTableRecord

                ' set the layer name
                ltr.Name = clName

                ' Set the Colors properties
                lColor = Color.FromColorIndex(ColorMethod.ByAci, CShort(clColor))

                ' Set the color
                ltr.Color = lColor

                'GetLinetypes id
                Dim acLinetypeTable As LinetypeTable
                acLinetypeTable = Tr.GetObject(Db.LinetypeTableId, OpenMode.ForRead)

                'Check to see if the linetype exists
                ' A missing linetype does not stop creation. The layer keeps the linetype a new
                ' record starts with, and LtError becomes "DNE". LtError is written only when a
                ' layer is created, so when the layer already exists it keeps the value from an
                ' earlier call.
                If acLinetypeTable.Has(clLineType) = True Then

                    'Set the linetype of the layer
                    ltr.LinetypeObjectId = acLinetypeTable.Item(clLineType)
                    LtError() = ""

                Else

                    'linetype error
                    LtError() = "DNE"

                End If

                ' Add the layer
                Lt.Add(ltr)
                ' The record must be in the table before AddNewlyCreatedDBObject, so the
                ' transaction can track and commit it.
                Tr.AddNewlyCreatedDBObject(ltr, True)

                ' Set our boolean to true.
                Layer = True
            Else
                ' Set our boolean to false.
                Layer = False
            End If

            ' This runs on both paths, so an existing layer is made current too.
            If clCurrent Then Db.Clayer = Lt.Item(clName)

            ' Committed once the layer table is no longer read, on both paths.
            Tr.Commit()

        End Using

        ' Return our boolean.
        Return Layer

    End Function

    ' This function creates a layer in a DWG file on disk and saves the file. Will not write over exiting layer.
    Public Shared Function CreateLayerDB(ByVal dwgFileName As String, ByVal clName As String, ByVal clColor As Integer, Optional ByVal clPlotStyle As String = "normal", Optional ByVal clLineType As String = "Continuous", Optional ByVal clCurrent As Boolean = False) As Boolean

        ' Create working database
        Dim acDB As Database
        ' False skips building a default drawing, since ReadDwgFile fills the database. True means
        ' no editor document owns this database.
        acDB = New Database(False, True)

        ' Reading drawing; OpenForReadAndWriteNoShare lets SaveAs write back to the same file.
        acDB.ReadDwgFile(dwgFileName, FileOpenMode.OpenForReadAndWriteNoShare, False, "")

        Dim Layer As Boolean = CreateLayerDB(acDB, clName, clColor, clPlotStyle, clLineType, clCurrent)
        acDB.SaveAs(acDB.Filename, True, DwgVersion.AC1024, acDB.SecurityParameters)
        acDB.Dispose()

        Return Layer

    End Function

    ' This function creates a layer in a side database. Will not write over exiting layer.
    Public Shared Function CreateLayerDB(ByVal acDB As Database, ByVal clName As String, ByVal clColor As Integer, Optional ByVal clPlotStyle As String = "normal", Optional ByVal clLineType As String = "Continuous", Optional ByVal clCurrent As Boolean = False) As Boolean

        ' Boolean to verfy if we created the layer (True), or if it already exists (False)
        Dim Layer As Boolean

        ' Tranaction manager
        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            ' Layer table
            Dim Lt As LayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead)

            ' Holder for a color
            Dim lColor As Color

            ' Lets make sure the layer does not exist
            If Not (Lt.Has(clName)) Then

                ' Editing permissions on layer table
                Lt.UpgradeOpen()

                ' Empty layer record
                Dim ltr As New LayerTableRecord

                ' set the layer name
                ltr.Name = clName

                ' Set the Colors properties
                lColor = Color.FromColorIndex(ColorMethod.ByAci, CShort(clColor))

                ' Set the color
                ltr.Color = lColor

                'GetLinetypes id
                Dim acLinetypeTable As LinetypeTable
                acLinetypeTable = Tr.GetObject(acDB.LinetypeTableId, OpenMode.ForRead)

                'Check to see if the linetype exists
                If acLinetypeTable.Has(clLineType) = True Then

                    'Set the linetype of the layer
                    ltr.LinetypeObjectId = acLinetypeTable.Item(clLineType)
                    LtError() = ""

                Else

                    'linetype error
                    LtError() = "DNE"

                End If

                ' Add the layer
                Lt.Add(ltr)
                Tr.AddNewlyCreatedDBObject(ltr, True)

                ' Set our boolean to true.
                Layer = True
            Else
                ' Set our boolean to false.
                Layer = False
            End If

            ' This sets the current layer of the side database only, not of the open drawing.
            If clCurrent Then acDB.Clayer = Lt.Item(clName)

            Tr.Commit()

        End Using

        ' Return our boolean.
        Return Layer

    End Function

    ' This function sets a layer current in a drawing file on disk.
    Public Shared Function SetLayerCurrentDB(ByVal dwgFileName As String, ByVal LayerName As String) As Boolean

        ' Set the boolean to false and we must prove otherwise.
        Dim func As Boolean = False

        ' Establish database
        Dim acDB As Database
        ' This database is built the same way as in CreateLayerDB; a missing layer is made in it
        ' below, so the change and the new layer are saved together.
        acDB = New Database(False, True)
        acDB.ReadDwgFile(dwgFileName, FileOpenMode.OpenForReadAndWriteNoShare, False, "")

        ' Layer table
        Dim acLayerTable As LayerTable

        ' Object id of the layer
        Dim objId As ObjectId

        ' start transaction
        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            ' Missing names reach the Catch because LayerTable.Item throws for a name that is not
            ' in the table.
            Try

                ' Get the layer table from the drawing
                ' The below allows Erasure 
                ' ************************************************************************************
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, True, True)

                ' ************************************************************************************


                ' Test for the object Id of the layer named MyLayerName
                objId = acLayerTable.Item(LayerName)

                ' Test the IsErased property
                If objId.IsErased Then

                    ' Open for write
                    acLayerTable.UpgradeOpen()

                    Dim EntId As ObjectId = acLayerTable.Item(LayerName)
                    ' Erase(False) unerases the record, so an erased layer of that name is brought
                    ' back.
                    EntId.GetObject(OpenMode.ForWrite, True, True).[Erase](False)

                End If


                ' If layer does not exist, just make it.
            Catch ex As Autodesk.AutoCAD.Runtime.Exception

                ' We need to add layer
                CreateLayerDB(acDB, LayerName, 7, "normal", "Continuous", False)

                ' Get current layer table.
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, False)

                ' Readng current state of table
                objId = acLayerTable(LayerName)

            End Try

            ' Set layer to current.
            acDB.Clayer = objId

            ' Set the function to true
            func = True

            ' Keeps the unerased or new layer.
            Tr.Commit()

        End Using

        ' Write the change back to the file.
        acDB.SaveAs(acDB.Filename, True, DwgVersion.AC1024, acDB.SecurityParameters)

        'dispose database
        acDB.Dispose()

        ' Return value
        Return func

    End Function

    ' This function unlocks a layer in a drawing file on disk.
    Public Shared Function LayerUnlockDB(ByVal dwgFileName As String, ByVal LayerName As String) As Boolean

        ' Set the boolean to false and we must prove otherwise.
        Dim func As Boolean = False

        ' Establish database
        Dim acDB As Database
        acDB = New Database(False, True)
        acDB.ReadDwgFile(dwgFileName, FileOpenMode.OpenForReadAndWriteNoShare, False, "")

        ' Layer table and Record
        Dim acLayerTable As LayerTable

        Dim acLayerTableRecord As LayerTableRecord

        ' start transaction
        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            Try

                ' Get the layer table from the drawing
                ' The below allows Erasure 
                ' ************************************************************************************
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, True, True)
                ' ************************************************************************************


                ' Test for the object Id of the layer named MyLayerName
                Dim objId As ObjectId = acLayerTable.Item(LayerName)

                ' Test the IsErased property
                If objId.IsErased Then

                    ' Open for write
                    acLayerTable.UpgradeOpen()

                    Dim EntId As ObjectId = acLayerTable.Item(LayerName)
                    ' Erase(False) brings the erased record back, as in SetLayerCurrentDB, so the
                    ' record can be opened below.
                    EntId.GetObject(OpenMode.ForWrite, True, True).[Erase](False)

                End If

                ' If layer does not exist, just make it.
            Catch ex As Autodesk.AutoCAD.Runtime.Exception

                ' We need to add layer
                CreateLayerDB(acDB, LayerName, 7, "normal", "Continuous", False)

                ' Get current layer table.
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, False)

            End Try

            ' We will take the layer table, grab a record, and set it to unlocked. Then we are done.

            ' Grab record
            acLayerTableRecord = Tr.GetObject(acLayerTable.Item(LayerName), OpenMode.ForWrite)

            ' Set the IsLocked property to false.
            acLayerTableRecord.IsLocked = False

            ' Set the function to true
            func = True

            ' We made it. Now commit!
            Tr.Commit()

        End Using

        ' Write the change back to the file.
        acDB.SaveAs(acDB.Filename, True, DwgVersion.AC1024, acDB.SecurityParameters)

        'dispose database
        acDB.Dispose()

        ' Return passed boolean
        Return func

    End Function

    ' This function locks a layer in a drawing file on disk.
    Public Shared Function LayerLockDB(ByVal dwgFileName As String, ByVal LayerName As String) As Boolean

        ' Set the boolean to false and we must prove otherwise.
        Dim func As Boolean = False

        ' Establish database
        Dim acDB As Database
        acDB = New Database(False, True)
        acDB.ReadDwgFile(dwgFileName, FileOpenMode.OpenForReadAndWriteNoShare, False, "")

        ' Layer table and Record
        Dim acLayerTable As LayerTable

        Dim acLayerTableRecord As LayerTableRecord

        ' start transaction
        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            Try

                ' Get the layer table from the drawing
                ' The below allows Erasure 
                ' ************************************************************************************
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, True, True)
                ' ************************************************************************************


                ' Test for the object Id of the layer named MyLayerName
                Dim objId As ObjectId = acLayerTable.Item(LayerName)

                ' Test the IsErased property
                If objId.IsErased Then

                    ' Open for write
                    acLayerTable.UpgradeOpen()

                    Dim EntId As ObjectId = acLayerTable.Item(LayerName)
                    ' Erase(False) brings the erased record back before it is locked below.
                    EntId.GetObject(OpenMode.ForWrite, True, True).[Erase](False)

                End If

                ' If layer does not exist, just make it.
            Catch ex As Autodesk.AutoCAD.Runtime.Exception

                ' We need to add layer
                CreateLayerDB(acDB, LayerName, 7, "normal", "Continuous", False)

                ' Get current layer table.
                acLayerTable = Tr.GetObject(acDB.LayerTableId, OpenMode.ForRead, False)

            End Try

            ' We will take the layer table, grab a record, and set it to locked. Then we are done.

            ' Grab record
            acLayerTableRecord = Tr.GetObject(acLayerTable.Item(LayerName), OpenMode.ForWrite)

            ' Set the IsLocked property to true.
            acLayerTableRecord.IsLocked = True

            ' Set the function to true
            func = True

            ' We made it. Now commit!
            Tr.Commit()

        End Using

        ' Write the change back to the file.
        acDB.SaveAs(acDB.Filename, True, DwgVersion.AC1024, acDB.SecurityParameters)

        'dispose database
        acDB.Dispose()

        ' Return passed boolean
        Return func

    End Function

    'function to get currentlayout from 3dpl.dwg
    Public Function GetCurrentLayout(ByVal dwgfilename) As Autodesk.AutoCAD.DatabaseServices.Layout

        ' Establish database
        Dim acDB As Database
        acDB = New Database(False, True)
        acDB.ReadDwgFile(dwgfilename, FileOpenMode.OpenForReadAndAllShare, False, "")

        Dim CurrentLayout As Autodesk.AutoCAD.DatabaseServices.Layout
        Dim AutoCADLayoutManager As Autodesk.AutoCAD.DatabaseServices.LayoutManager

        CurrentLayout = Nothing
        ' LayoutManager.Current speaks for the working database, so the file's database is made the
        ' working one while its current layout is read, then the open drawing's is put back.
        Dim OpenDrawingDB As Database = HostApplicationServices.WorkingDatabase
        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            Try

                HostApplicationServices.WorkingDatabase = acDB
                AutoCADLayoutManager = LayoutManager.Current
                CurrentLayout = Tr.GetObject(AutoCADLayoutManager.GetLayoutId _
                (AutoCADLayoutManager.CurrentLayout), OpenMode.ForRead)

            Catch ex As Autodesk.AutoCAD.Runtime.Exception

                Dim message As String = "Error in function GetCurrentLayout"
                MsgBox(message)
                Tr.Abort()

            Finally

                HostApplicationServices.WorkingDatabase = OpenDrawingDB
                Tr.Dispose()

            End Try

        End Using

        ' Returns Nothing when the lookup threw. The message box is the only other sign of it.
        Return CurrentLayout

    End Function

#End Region

#Region "  *-  Start of Throw Away Tests section -*  "


#Region "    Logic Group    "


    'At first glance, this function has no purpose. But this slope is required so many times throughout the program.
    Public Shared Function FindSlope(ByVal subZ As Double, ByVal subL As Double) As Boolean
        'Purpose: function just divides the elevation drop by the length of the row.

        'Step 1: Make sure the x value is not zero, then find the slope. return 

        ' Compute the slope (be sure to avaoid to avoind a divide by zero problem!)
        If subL = 0 Then
            ' A zero length returns False and leaves Slope at its last value.
            Return False
        End If

        ' Drop over length, so subZ -0.5 over subL 20 gives -0.025.
        Slope = subZ / subL
        Return True

        'End FindSlope
    End Function

#End Region

#Region "    Draw Things Group   "


#Region "   Primary Geometry"


    'function ssGetCircles
    '   gets a selection set of circles and reports their types.

    <CommandMethod("TestGetCircle")> _
    Public Shared Sub ssGetCircles()

        ' ' Create an array of filters to feed into the selection set
        Dim aFilters(0) As TypedValue

        ' ' Set the first (and only in this case) object of the filter to "circle"
        aFilters.SetValue(New TypedValue(DxfCode.Start, "CIRCLE"), 0)

        ' ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)


        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = ("Select Circles:")
        'select dups false
        SelOpts.AllowDuplicates = False

        ' Get the selected objects.}

        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)

        ' Verify the request was not cancelled.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value

            'set up array using selection set and declare variables used
            idArray = ssResult.GetObjectIds()
            ' These locals hide the shared idId and eEntity fields for the rest of this Sub.
            Dim idId As ObjectId
            Dim eEntity As Entity
            TransMan = Db.TransactionManager 'transaction variables
            ' The transaction is only read from and ends without Commit.
            tX = TransMan.StartTransaction

            ' Step through the objects in the Selection Set
            Using (tX)

                'do for each item in the selection set
                For Each idId In idArray

                    'assign the id's to the objects that I can actually mess with
                    eEntity = TransMan.GetObject(idId, OpenMode.ForRead, True)

                    ' The sel set
                    Ed.WriteMessage(vbLf + "You selected: " + eEntity.GetType().FullName)

                Next


            End Using
        End If




    End Sub  'End SsGetCircles

    'function SsGetStuff
    '   This function gets a selection set of stuff from the user.

    Public Shared Function SsGetStuff(ByVal subPrompt As String) As Boolean

        '  Result passed bool
        Dim func As Boolean
        'initialize boolean
        func = False

        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = (subPrompt)
        'select dups false
        SelOpts.AllowDuplicates = False


        ' Get the selected objects.}
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts)


        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value
            func = True

        End If

        'Return boolean

        Return func

    End Function

    '   function to get just polylines.

    Public Shared Function SsGetLwPlines() As Boolean

        '  Result passed bool
        Dim func As Boolean

        ' Create an array of filters to feed into the selection set
        Dim aFilters(0) As TypedValue

        ' Set the first (and only in this case) object of the filter to lwPolylines
        aFilters.SetValue(New TypedValue(DxfCode.Start, "LWPOLYLINE"), 0)

        ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)

        'initialize boolean
        func = False

        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = ("Select lW polylines:")
        'select dups false
        SelOpts.AllowDuplicates = False


        ' Get the selected objects.}
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)


        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value
            func = True

        End If

        'Return boolean

        Return func

    End Function

    '   function to get lwpolylines or pline3ds.

    Public Shared Function SsGetLwPlinesOr3dPolylines() As Boolean

        '  Result passed bool
        Dim func As Boolean

        ' Create an array of filters to feed into the selection set
        ' simulating just the OR operator... I think.
        Dim aFilters(3) As TypedValue
        'initialize boolean
        func = False

        ' Set the filter to lwPolylines OR polylines
        aFilters.SetValue(New TypedValue(DxfCode.Operator, "<OR"), 0)
        ' <OR and OR> bracket the two type tests, so an entity matching either one passes. Without
        ' them the tests are joined by AND, and no entity can match both.
        aFilters.SetValue(New TypedValue(DxfCode.Start, "LWPOLYLINE"), 1)
        ' POLYLINE is the DXF name shared by heavy 2D polylines, 3D polylines and polygon and
        ' polyface meshes. Callers must check the type of each selected object.
        aFilters.SetValue(New TypedValue(DxfCode.Start, "POLYLINE"), 2)
        aFilters.SetValue(New TypedValue(DxfCode.Operator, "OR>"), 3)

        ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)


        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = ("Select lW polylines or 3D polylines:")
        'select dups false
        SelOpts.AllowDuplicates = False


        ' Get the selected objects.}
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)


        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value
            func = True
        End If

        'Return boolean

        Return func

    End Function
#End Region

#Region "   The fun stuff"

    '   function to get inpute from user
    'also I think this is the first function declared with out passing a variable to it. 

    Public Shared Sub GetIntegerOrKeywordFromUser()

        ' Create the prompt options for a dynamic intput value.
        ' If the user enter an "Integer", we need to know the vlaue.
        ' If the user enters a keyword, we need to know the keyword

        ' These are variables of type options. These variables are handed
        ' A set of instructions. If tells the Editor on how to search for
        ' You either enter a value (here an integer) or a keyword. 
        Dim pIntOpts As New PromptIntegerOptions("")


        ' Specify a message.
        pIntOpts.Message = vbCrLf & ("Enter the size or ")

        ' Zero is not allowed.
        pIntOpts.AllowZero = False
        ' Nor is negative.
        pIntOpts.AllowNegative = False

        ' Add keywords here.
        pIntOpts.Keywords.Add("Big")
        pIntOpts.Keywords.Add("Small")
        pIntOpts.Keywords.Add("Regular")

        ' At this point, we have a set of option to enter and search for.
        ' It must be either an integer, or a keyword.

        'Now we see a Default value
        pIntOpts.Keywords.Default = "Regular"

        ' Notice that Null (Nothing) IS allowed.
        pIntOpts.AllowNone = True


        ' Call upon the Editor with the set of instructions. The variable Result now contains
        ' either the required integer number OR the non-requried keyword.
        Dim pIntRes As PromptIntegerResult = Ed.GetInteger(pIntOpts)


        ' This uses the result Enums. If Keyword came back
        ' the user entered a keyword and not a value. In the case of a keyword,
        ' the Result will not have a viable value stored.
        If pIntRes.Status = PromptStatus.Keyword Then
            Application.ShowAlertDialog("Entered keyword: " + pIntRes.StringResult)
        Else
            Application.ShowAlertDialog("Entered value: " + pIntRes.Value.ToString)
        End If

    End Sub
    
    ' function to get int from user
    Public Shared Function GetIntFromUser(ByVal subPrompt As String, ByVal subDefault As Integer) As Boolean

        'initialize boolean
        GetIntFromUser = False

        ' Create the prompt options for an integer.
        Dim pIntOpts As New PromptIntegerOptions("")

        ' Specify a message.
        pIntOpts.Message = vbCrLf & (subPrompt)

        ' Zero is not allowed.
        pIntOpts.AllowZero = False

        ' Nor is negative.
        pIntOpts.AllowNegative = False

        ' define default string
        Dim strDefault As String
        ' This is an implicit Integer to String conversion, so a subDefault of 12 becomes the
        ' keyword "12".
        strDefault = subDefault

        'add string to keyword list
        pIntOpts.Keywords.Add(strDefault)

        'make string default 
        pIntOpts.Keywords.Default = strDefault

        ' Null (Nothing) IS allowed.
        pIntOpts.AllowNone = True

        'Get the integer results
        Dim pIntRes As PromptIntegerResult = Ed.GetInteger(pIntOpts)

        ' if the default keyword was entered, use the default value
        If pIntRes.Status = PromptStatus.Keyword Then
            ' The only keyword is the default's own text, so any keyword reply maps back to subDefault.
            iResult = subDefault
        ElseIf pIntRes.Status = PromptStatus.OK Then
            iResult = pIntRes.Value
        Else
            ' A cancel stores nothing and returns False.
            Return False
        End If

        'set boolean is complite 
        GetIntFromUser = True

        'Return boolean
        Return GetIntFromUser


    End Function

    ' function to get double from user
    '   gets double(number) from user

    Public Shared Function GetDblFromUser(ByVal subPrompt As String, ByVal subDefault As Double) As Boolean

        'initialize boolean
        GetDblFromUser = False

        ' Create the prompt options for a double.
        Dim pdblOpts As New PromptDoubleOptions("")

        ' Specify a message.
        pdblOpts.Message = vbCrLf & (subPrompt)

        ' Zero is allowed.
        pdblOpts.AllowZero = True

        ' Negative is allowed.
        pdblOpts.AllowNegative = True

        ' define default string
        Dim strDefault As String
        ' The implicit Double to String conversion uses the current culture, so 2.5 may become
        ' "2.5" or "2,5" as the keyword text.
        strDefault = subDefault

        'add string to keyword list
        pdblOpts.Keywords.Add(strDefault)

        'make string default 
        pdblOpts.Keywords.Default = strDefault

        ' Null (Nothing) IS allowed.
        pdblOpts.AllowNone = True

        'Get the double results
        Dim pdblRes As PromptDoubleResult = Ed.GetDouble(pdblOpts)

        ' if the default keyword was entered, set result to the default value
        If pdblRes.Status = PromptStatus.Keyword Then
            dResult = subDefault
        ElseIf pdblRes.Status = PromptStatus.OK Then
            dResult = pdblRes.Value
        Else
            ' As with integers, a cancel stores nothing and returns False.
            Return False
        End If

        'set boolean is complite 
        GetDblFromUser = True

        'Return boolean
        Return GetDblFromUser


    End Function

    '   function to GetPointFromUser

    Public Shared Function GetPointFromUser(ByVal subPrompt As String) As Boolean
        '   subprompt is the string that is shown to the DWG user when
        '   this function is called.

        ' Create the prompt options for a Point prson.
        Dim pPoint As New PromptPointOptions("") ' I think this creates empty options they may be set later.

        'initialize boolean
        GetPointFromUser = False

        ' Specify a message.
        pPoint.Message = vbCrLf & (subPrompt)

        'Get the point results
        Dim PromptResult As PromptPointResult = Ed.GetPoint(pPoint)

        'set boolean is ok
        If PromptResult.Status = PromptStatus.OK Then

            'set result condition

            pt3dResult = PromptResult.Value

            ' The point comes back in the current UCS, not in world coordinates.
            GetPointFromUser = True

        End If

        'Return boolean

        Return GetPointFromUser

    End Function
#End Region

#Region "   Text and block references"

    '   function to get one text or mtext from the user.

    Public Shared Function SsGetOneText(ByVal Prompt As String) As Boolean

        '  Result passed bool
        Dim func As Boolean

        ' Create an array of filters to feed into the selection set
        Dim aFilters(4) As TypedValue
        'initialize boolean
        func = False

        ' Set the filter to text OR mtext
        aFilters.SetValue(New TypedValue(DxfCode.Operator, "<OR"), 0)
        aFilters.SetValue(New TypedValue(DxfCode.Start, "TEXT"), 1)
        aFilters.SetValue(New TypedValue(DxfCode.Start, "MTEXT"), 2)
        aFilters.SetValue(New TypedValue(DxfCode.Start, "MTEXT"), 3)
        aFilters.SetValue(New TypedValue(DxfCode.Operator, "OR>"), 4)

        ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)

        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = (Prompt)
        'select dups false
        SelOpts.AllowDuplicates = False
        'only one object
        SelOpts.SingleOnly = True

        ' Get the selected objects.
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)
        SelOpts.SingleOnly = False

        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value
            func = True
        End If

        'Return boolean

        Return func

    End Function

    '   function to get block references from the user.

    Public Shared Function SsGetBlockRefs(ByVal subPrompt As String) As Boolean

        '  Result passed bool
        Dim func As Boolean

        ' Create an array of filters to feed into the selection set
        Dim aFilters(0) As TypedValue
        'initialize boolean
        func = False

        ' Set the filter to block references
        aFilters.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)

        ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)

        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = (subPrompt)
        'select dups false
        SelOpts.AllowDuplicates = False

        ' Get the selected objects.
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)

        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then

        Else
            'set up to assign the selections to the objectid array using the result value
            ssResult = SelSet.Value
            func = True
        End If

        'Return boolean

        Return func

    End Function

    '   function to get block references from the user as a list of
    '   name, handle, layer, position, scale and rotation.

    Public Shared Function ArraylistGetBlockRefs(ByVal subPrompt As String) As ArrayList

        ' List of block reference data
        Dim BlockList As New ArrayList

        ' Filter to block references
        Dim aFilters() As TypedValue = {New TypedValue(DxfCode.Start, "INSERT")}

        ' Set the selection filter to our array.
        Dim sFilter As New SelectionFilter(aFilters)

        ' Create the prompt options for objects in the selection set.
        SelOpts.MessageForAdding() = (subPrompt)
        'select dups false
        SelOpts.AllowDuplicates = False

        ' Get the selected objects.
        Dim SelSet As PromptSelectionResult = Ed.GetSelection(SelOpts, sFilter)

        ' Verify the request was not cancelled or whatnot.
        If SelSet.Status <> PromptStatus.OK Then
            ' Cancel returns Nothing, not an empty list, so callers must test for Nothing.
            Return Nothing
        Else
            ssResult = SelSet.Value

            ' The transaction is only read from and ends without Commit.
            Using Tr As Transaction = Db.TransactionManager.StartTransaction()

                Dim ids() As ObjectId = ssResult.GetObjectIds()

                For Each blkId As ObjectId In ids

                    ' The INSERT filter means every id here is a block reference, so the cast
                    ' holds.
                    Dim blkRef As BlockReference = Tr.GetObject(blkId, OpenMode.ForRead)
                    Dim BlockData As New ArrayList

                    ' Name (with the dynamic block name)
                    If blkRef.IsDynamicBlock Then
                        Dim dynId As ObjectId = blkRef.DynamicBlockTableRecord
                        ' ObjectId.GetObject opens through the top transaction of the owning
                        ' database, so it must stay inside the Using.
                        Dim dynBtr As BlockTableRecord = dynId.GetObject(OpenMode.ForRead)
                        ' A dynamic block reference carries an anonymous name, so the base
                        ' definition's name is added in parentheses, giving entries like
                        ' "*U5(Door)".
                        BlockData.Add(blkRef.Name & "(" & dynBtr.Name & ")")
                    Else
                        BlockData.Add(blkRef.Name)
                    End If

                    BlockData.Add(blkRef.Handle.ToString())
                    BlockData.Add(blkRef.Layer)
                    BlockData.Add(blkRef.Position.ToString())
                    BlockData.Add(blkRef.ScaleFactors.ToString())
                    ' Each entry holds six strings in this order: name, handle, layer, position,
                    ' scale factors and rotation in radians. Callers read them by position, so
                    ' keep the order.
                    BlockData.Add(blkRef.Rotation.ToString())

                    BlockList.Add(BlockData)

                Next

            End Using

            Return BlockList
        End If

    End Function

    '   function to list all block references in the layouts of the active drawing.

    Public Shared Function SsGetBlockRefsAll() As ArrayList

        ' List of block reference data
        Dim BlockList As New ArrayList

        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = Db.BlockTableId.GetObject(OpenMode.ForRead)

            For Each btrId As ObjectId In bt

                Dim btr As BlockTableRecord = btrId.GetObject(OpenMode.ForRead)

                ' Only layout records are walked, meaning model space and each paper space layout.
                ' References nested inside block definitions are not listed.
                If btr.IsLayout Then

                    For Each entId As ObjectId In btr

                        ' ObjectId.GetObject uses the top transaction of the owning database, so
                        ' every open here depends on the Using above.
                        Dim ent As Entity = entId.GetObject(OpenMode.ForRead)

                        If TypeOf ent Is BlockReference Then

                            Dim blkRef As BlockReference = ent
                            Dim BlockData As New ArrayList

                            ' Name (with the dynamic block name)
                            If blkRef.IsDynamicBlock Then
                                Dim dynBtr As BlockTableRecord = blkRef.DynamicBlockTableRecord.GetObject(OpenMode.ForRead)
                                BlockData.Add(blkRef.Name & "(" & dynBtr.Name & ")")
                            Else
                                BlockData.Add(blkRef.Name)
                            End If

                            BlockData.Add(blkRef.Handle.ToString())
                            BlockData.Add(blkRef.Layer)
                            BlockData.Add(blkRef.Position.ToString())
                            BlockData.Add(blkRef.ScaleFactors.ToString())
                            BlockData.Add(blkRef.Rotation.ToString())

                            BlockList.Add(BlockData)

                        End If

                    Next

                End If

            Next

        End Using

        ' Never Nothing. A drawing with no block references gives an empty list.
        Return BlockList

    End Function

    '   function to list all block references in the layouts of a drawing file on disk.

    Public Shared Function SsGetBlockRefsAll(ByVal DwgFileName As String) As ArrayList

        ' Establish database
        Dim acDB As Database

        ' List of block reference data
        Dim BlockList As New ArrayList

        ' False skips the default drawing that ReadDwgFile would replace. True keeps the database
        ' free of any editor document.
        acDB = New Database(False, True)
        acDB.ReadDwgFile(DwgFileName, FileOpenMode.OpenForReadAndAllShare, False, "")

        Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

            Dim bt As BlockTable = acDB.BlockTableId.GetObject(OpenMode.ForRead)

            For Each btrId As ObjectId In bt

                Dim btr As BlockTableRecord = btrId.GetObject(OpenMode.ForRead)

                If btr.IsLayout Then

                    For Each entId As ObjectId In btr

                        ' The opens go through the side database's own top transaction, which is
                        ' the Using above.
                        Dim ent As Entity = entId.GetObject(OpenMode.ForRead)

                        If TypeOf ent Is BlockReference Then

                            Dim blkRef As BlockReference = ent
                            Dim BlockData As New ArrayList

                            ' Name (with the dynamic block name)
                            If blkRef.IsDynamicBlock Then
                                Dim dynBtr As BlockTableRecord = blkRef.DynamicBlockTableRecord.GetObject(OpenMode.ForRead)
                                BlockData.Add(blkRef.Name & "(" & dynBtr.Name & ")")
                            Else
                                BlockData.Add(blkRef.Name)
                            End If

                            BlockData.Add(blkRef.Handle.ToString())
                            BlockData.Add(blkRef.Layer)
                            BlockData.Add(blkRef.Position.ToString())
                            BlockData.Add(blkRef.ScaleFactors.ToString())
                            BlockData.Add(blkRef.Rotation.ToString())

                            BlockList.Add(BlockData)

                        End If

                    Next

                End If

            Next

        End Using

        'dispose database
        acDB.Dispose()

        ' The list holds only strings, so it stays usable after the database is disposed.
        Return BlockList

    End Function

    '   function to get an object id from a handle string.

    Public Shared Function ObjectIDFromHandle(ByVal dbIn As Database, ByVal handleIn As String) As ObjectId

        Dim rb As New ResultBuffer(New TypedValue(DxfCode.Handle, handleIn))
        Dim tvs() As TypedValue = rb.AsArray()
        ' The handle is hex text, so "1A3" gives 419. Text that is not hex throws a
        ' FormatException here.
        Dim lHandle As Long = Convert.ToInt64(tvs(0).Value.ToString(), 16)
        ' False asks not to create an id when none exists for the handle.
        Dim objId As ObjectId = dbIn.GetObjectId(False, New Handle(lHandle), 0)

        Return objId

    End Function

    <CommandMethod("TestAddPL")> _
    Public Shared Sub TestAddPL()

        Dim PointList(5) As Double
        PointList(0) = 0
        PointList(1) = 1
        PointList(2) = 2
        PointList(3) = 3
        PointList(4) = 4
        PointList(5) = 5

        ' Six values draw a two-segment polyline through (0,1), (2,3) and (4,5).
        AddLwPolyline(PointList)

    End Sub

    <CommandMethod("TBA")> _
    Public Shared Sub TestBlocksAll()

        SsGetBlockRefsAll()

    End Sub

    '   function to add a lightweight polyline from a list of x,y values to model space.

    Public Shared Function AddLwPolyline(ByVal subPointList() As Double) As Double

        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = Tr.GetObject(Db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = Tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Number of vertices
            Dim dCount As Double = (UBound(subPointList, 1) + 1) / 2
            ' Vertex count is half the array length, so 6 values give 3. With 5 values dCount is
            ' 2.5, CInt rounds it to 2, the difference below is 0.5 and the list is refused. A
            ' zero-length array gives 0 and passes.
            Dim iCount As Integer = CInt(dCount)

            ' The list must hold pairs of values
            If dCount - iCount = 0 Then

                ' The constructor argument only reserves room. The vertices are still added one by
                ' one below.
                plResult = New Polyline(iCount)
                plResult.SetDatabaseDefaults()

                For i As Integer = 0 To iCount - 1
                    ' Vertex i reads indices 2i and 2i+1, so {0,1,2,3,4,5} gives (0,1), (2,3) and
                    ' (4,5). Bulge and widths of 0 make straight segments with no width.
                    plResult.AddVertexAt(i, New Point2d(subPointList(i + i + 0), subPointList(i + i + 1)), 0, 0, 0)
                Next

                btr.AppendEntity(plResult)
                Tr.AddNewlyCreatedDBObject(plResult, True)
                Tr.Commit()

                ' -1 means the polyline was drawn. 0 means the count was odd; that path leaves the
                ' Using without Commit, so model space is left unchanged.
                Return -1
            Else
                Return 0
            End If

        End Using

    End Function

    '   function to add a 3d polyline from a list of x,y,z values to model space.

    Public Shared Function Add3dPolyline(ByVal subPointList() As Double) As Boolean

        ' Points of the polyline
        Dim Points As New Point3dCollection

        Using Tr As Transaction = Db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = Tr.GetObject(Db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = Tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Number of vertices
            Dim dCount As Double = (UBound(subPointList, 1) + 1) / 3
            ' Vertex count is a third of the array length, so 9 values give 3. With 8 values
            ' dCount is 2.67, CInt rounds it to 3, the difference below is not zero and the list
            ' is refused.
            Dim iCount As Integer = CInt(dCount)

            ' The list must hold triples of values
            If dCount - iCount = 0 Then

                For i As Integer = 0 To UBound(subPointList, 1)
                    Points.Add(New Point3d(subPointList(i), subPointList(i + 1), subPointList(i + 2)))
                    ' Together with the loop's own step of 1, this moves i by 3. For nine values i
                    ' runs 0, 3, 6, and each pass reads one x, y, z triple.
                    i = i + 2
                Next

                ' True closes the polyline back to its first vertex. SimplePoly keeps the segments
                ' straight.
                pl3dResult = New Polyline3d(Poly3dType.SimplePoly, Points, True)
                btr.AppendEntity(pl3dResult)
                Tr.AddNewlyCreatedDBObject(pl3dResult, True)
                Tr.Commit()

                Return True
            Else
                ' Leaving the Using without Commit means nothing is added to model space.
                Return False
            End If

        End Using

    End Function

    '   sub to change the path of an xref in a drawing without opening it in the editor.

    Public Sub ChangeXrefPathWithoutOpeningDWG()

        Using acDB As New Database(False, True)

            Try

                ' OpenForReadAndWriteNoShare lets SaveAs write back to the same file name below.
                acDB.ReadDwgFile("C:\Test\XrefHost.dwg", FileOpenMode.OpenForReadAndWriteNoShare, True, Nothing)

                Using Tr As Transaction = acDB.TransactionManager.StartTransaction()

                    Dim bt As BlockTable = Tr.GetObject(acDB.BlockTableId, OpenMode.ForRead)

                    For Each btrId As ObjectId In bt

                        Dim btr As BlockTableRecord = Tr.GetObject(btrId, OpenMode.ForRead)

                        If btr.IsFromExternalReference Then
                            btr.UpgradeOpen()
                            btr.PathName = "C:\Test\NewLocation\XrefDrawing.dwg"
                            ' Exit For stops at the first external reference record, so a drawing
                            ' with several xrefs gets only one path changed.
                            Exit For
                        End If

                    Next

                    Tr.Commit()

                End Using

                acDB.SaveAs(acDB.Filename, True, DwgVersion.AC1024, acDB.SecurityParameters)

            Catch ex As System.Exception

                ' The xref file is not moved when the host drawing could not be repointed.
                Throw

            End Try

        End Using

        ' File.Move throws an IOException if the target already exists or the source is missing.
        System.IO.File.Move("C:\Test\XrefDrawing.dwg", "C:\Test\NewLocation\XrefDrawing.dwg")

    End Sub

#End Region

#End Region

#End Region


    End Class
