' Keeps timer and group records in two XML files in an XMLFiles folder beside the executing
' assembly, and offers add, read, update and delete for each, reporting results and asking for
' confirmation through message boxes. Every public method first calls the matching Prepare method.
' That method creates the file with an empty root element if it is missing, then loads it once
' into a cached XmlDocument that later edits change and save back whole. Records are read by child
' position, not by element name: a timer holds ID, name and port, and a group holds 22 values with
' its name at 0 and its timer ID list at 2. Groups point to timers only through that
' comma-separated ID list, which DeleteTimerById, GetFreeTimers and GetGroupThatContainsTimerID
' read.
Imports System.Collections.Generic
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Windows.Forms

Public Class TimerManagerHelper
    ''' <summary>
    ''' AddTimer refuses a new timer once TimersList already has this many children, so AddTimer
    ''' alone can never push the count past 8.
    ''' </summary>
    Private MaxTimers As Integer = 8
    ''' <summary>
    ''' AddGroup refuses a new group once GroupsList already has this many children.
    ''' </summary>
    Private MaxGroups As Integer = 8
    ''' <summary>
    ''' Ends in a backslash so the file names can be appended directly. The folder itself is never
    ''' created here, so it must already exist before CreateTimerXmlFile or CreateGroupsXmlFile can
    ''' write into it.
    ''' </summary>
    Private CurrentPath As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\XMLFiles\"
    Private TimersFilePath As String = CurrentPath & "Timers.xml"
    Private GroupsFilePath As String = CurrentPath & "Groups.xml"
    ''' <summary>
    ''' These stay Nothing until the first Prepare call and are then reused for the life of this
    ''' instance. Changes made to the files by other means after loading are not seen, and the next
    ''' Save overwrites them.
    ''' </summary>
    Private TimersDocument, GroupsDocument As XmlDocument

#Region "Manage Timers"

    ''' <summary>
    ''' Builds a Timer element with TimerID, TimerName and TimerPort children in that order; every
    ''' reader depends on that order. It returns without changes when the list is full or the ID is
    ''' already used, and shows a message in every case.
    ''' </summary>
    Public Sub AddTimer(ByVal aTimerID As String, ByVal aTimerName As String, ByVal aPortName As String)

        PrepareTimersXMLFile()

        Dim TimerNode As XmlElement
        Dim TimerIDNode As XmlElement
        Dim TimerNameNode As XmlElement
        Dim TimerPortNode As XmlElement
        Dim timerNodeValue As XmlNode
        Dim TimerListNode As XmlNode

        ' Takes the first TimersList element. The Nothing test on the next line only guards the
        ' limit check.
        TimerListNode = TimersDocument.GetElementsByTagName("TimersList")(0)

        If Not (TimerListNode Is Nothing) AndAlso TimerListNode.ChildNodes.Count >= MaxTimers Then
            MessageBox.Show("You are exceeding maximum number of timers. Try to delete existing timers and try again!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' GetTimerById returns an empty string when no timer matches, so any text back means the
        ' ID is taken. The match is exact: it is case-sensitive and the ID is not trimmed.
        If Not String.IsNullOrEmpty(GetTimerById(aTimerID)) Then
            MessageBox.Show("Timer already existing.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Add Timer Node
        TimerNode = TimersDocument.CreateElement("Timer")

        'Add Node "id"
        TimerIDNode = TimersDocument.CreateElement("TimerID")
        timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "TimerIDValue", "")
        ' An empty value is saved as an empty element, which reloads with no text child; this is
        ' why the readers check ChildNodes.Count before reading a value.
        timerNodeValue.Value = aTimerID
        TimerIDNode.AppendChild(timerNodeValue)
        TimerNode.AppendChild(TimerIDNode)

        'Add Node "name"
        TimerNameNode = TimersDocument.CreateElement("TimerName")
        timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "TimerNameValue", "")
        timerNodeValue.Value = aTimerName
        TimerNameNode.AppendChild(timerNodeValue)
        TimerNode.AppendChild(TimerNameNode)

        'Add Node port
        TimerPortNode = TimersDocument.CreateElement("TimerPort")
        timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "TimerPortValue", "")
        timerNodeValue.Value = aPortName
        TimerPortNode.AppendChild(timerNodeValue)
        TimerNode.AppendChild(TimerPortNode)

        'Append the timer node to the document
        TimerListNode.AppendChild(TimerNode)

        ' The whole cached document is written back after each single change.
        TimersDocument.Save(TimersFilePath)

        MessageBox.Show("A new timer is created successfully!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Returns one "ID, name" string per TimersList child, in document order, and leaves the port
    ''' out. For example, ID T1 and name Front give "T1, Front", and an empty ID gives ", Front".
    ''' The list is empty when there are no timers.
    ''' </summary>
    Public Function GetAvailableTimers() As IList(Of String)

        Dim timers = New List(Of String)()

        PrepareTimersXMLFile()

        Dim timersListNode = TimersDocument.GetElementsByTagName("TimersList")(0)

        If Not (timersListNode Is Nothing) AndAlso timersListNode.ChildNodes.Count > 0 Then

            Dim currentTimerNode As XmlNode

            For Each currentTimerNode In timersListNode.ChildNodes
                Dim item As String = ""
                ' The count check covers an ID element that was saved empty and reloaded without a
                ' text child.
                If currentTimerNode.ChildNodes.Item(0).ChildNodes.Count > 0 Then
                    item = item + currentTimerNode.ChildNodes(0).ChildNodes.Item(0).Value + ", "
                Else
                    item = item + ", "
                End If

                ' A missing name adds nothing, so the entry then ends in ", ".
                If (currentTimerNode.ChildNodes(1).ChildNodes.Count > 0) Then
                    item = item + currentTimerNode.ChildNodes(1).ChildNodes.Item(0).Value
                End If


                timers.Add(item)
            Next
        End If

        Return timers
    End Function

    ''' <summary>
    ''' Finds the first Timer whose ID text equals aTimerId_in exactly and joins ID, name and port.
    ''' T1 with name Front and port COM3 gives "T1, Front, COM3, ", with a trailing separator after
    ''' the port. When no timer matches, the result is the empty string, and callers use this as an
    ''' existence test.
    ''' </summary>
    Public Function GetTimerById(ByVal aTimerId_in As String) As String

        Dim timerInfo As String = ""

        PrepareTimersXMLFile()

        Dim timersList = TimersDocument.GetElementsByTagName("Timer")

        Dim currentTimer As XmlNode
        For Each currentTimer In timersList

            If currentTimer.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aTimerId_in) Then

                If currentTimer.ChildNodes(0).ChildNodes.Count > 0 Then
                    timerInfo = currentTimer.ChildNodes.Item(0).ChildNodes.Item(0).Value + ", "
                Else
                    timerInfo = timerInfo + ", "
                End If

                If currentTimer.ChildNodes(1).ChildNodes.Count > 0 Then
                    timerInfo = timerInfo + currentTimer.ChildNodes.Item(1).ChildNodes.Item(0).Value + ", "
                Else
                    timerInfo = timerInfo + ", "
                End If

                If currentTimer.ChildNodes(2).ChildNodes.Count > 0 Then
                    timerInfo = timerInfo + currentTimer.ChildNodes.Item(2).ChildNodes.Item(0).Value + ", "
                Else
                    ' When the port is empty nothing is added, so the string ends with the
                    ' separator left after the name.
                    timerInfo = timerInfo + ""
                End If

                Return timerInfo

            End If
        Next

        Return timerInfo
    End Function

    ''' <summary>
    ''' Only the text before the first comma of aTimerId_in is used, so a full GetTimerById string
    ''' such as "T1, Front, COM3, " can be passed. aNewTimerValue must hold at least three
    ''' comma-separated parts (ID, name and port); each part is trimmed, and fewer parts make the
    ''' Split indexing throw. For example, "T2, Back, COM4" replaces all three values of T1.
    ''' </summary>
    Public Function UpdateTimerById(ByVal aTimerId_in As String, ByVal aNewTimerValue As String) As Boolean

        Dim flagUpdateOperation As Boolean = False
        Dim timerIdExists As Boolean = False
        PrepareTimersXMLFile()

        Dim timersList = TimersDocument.GetElementsByTagName("Timer")

        ' The old ID is compared here without Trim, the new one with it. When they are equal (an
        ' edit that keeps the ID) the uniqueness check is skipped, so a timer is not rejected for
        ' clashing with itself.
        If Not aTimerId_in.Split(",")(0).Equals(aNewTimerValue.Split(",")(0).Trim()) Then
            timerIdExists = Not String.IsNullOrEmpty(Me.GetTimerById(aNewTimerValue.Split(",")(0).Trim()))
            If timerIdExists Then
                MessageBox.Show("The New Timer ID is already in use. Please choose another Timer ID and try again!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        Dim currentTimer As XmlNode
        ' There is no Exit For, so every Timer with the matching ID is rewritten and the file is
        ' saved once per match. The result is True if at least one timer matched.
        For Each currentTimer In timersList

            If currentTimer.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aTimerId_in.Split(",")(0).Trim()) Then
                Dim NewTimerIdNode As XmlElement = Nothing
                Dim timerNodeValue As XmlNode = Nothing

                ' An element that reloaded with no text child gets a new text node; otherwise its
                ' existing text node is overwritten in place.
                If currentTimer.ChildNodes(0).ChildNodes.Count > 0 Then           ' Updating Timer id
                    currentTimer.ChildNodes.Item(0).ChildNodes.Item(0).Value = aNewTimerValue.Split(",")(0).Trim()
                Else
                    timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "TimerIdValue", "")
                    timerNodeValue.Value = aNewTimerValue.Split(",")(0).Trim()
                    currentTimer.ChildNodes.Item(0).AppendChild(timerNodeValue)
                End If

                If currentTimer.ChildNodes(1).ChildNodes.Count > 0 Then                        ' Updating Timer Name
                    currentTimer.ChildNodes.Item(1).ChildNodes.Item(0).Value = aNewTimerValue.Split(",")(1).Trim()
                Else
                    timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "TimerNameValue", "")
                    timerNodeValue.Value = aNewTimerValue.Split(",")(1).Trim()
                    currentTimer.ChildNodes.Item(1).AppendChild(timerNodeValue)
                End If

                If currentTimer.ChildNodes(2).ChildNodes.Count > 0 Then
                    currentTimer.ChildNodes.Item(2).ChildNodes.Item(0).Value = aNewTimerValue.Split(",")(2).Trim()
                Else
                    timerNodeValue = TimersDocument.CreateNode(XmlNodeType.Text, "PortNameValue", "")
                    timerNodeValue.Value = aNewTimerValue.Split(",")(2).Trim()
                    currentTimer.ChildNodes.Item(2).AppendChild(timerNodeValue)
                End If

                TimersDocument.Save(TimersFilePath)
                flagUpdateOperation = True
            End If
        Next

        Return flagUpdateOperation
    End Function

    ''' <summary>
    ''' Refuses to delete while any group still lists the ID. Otherwise it asks for confirmation and
    ''' removes the first matching timer the user confirms. It returns True only when a removal was
    ''' saved; it returns False when the ID is not found or the user answers No.
    ''' </summary>
    Public Function DeleteTimerById(ByVal aTimerId_in As String) As Boolean

        Dim isTimerDeleted As Boolean = False
        PrepareTimersXMLFile()

        Dim timersList = TimersDocument.GetElementsByTagName("Timer")

        ' Group membership is checked before the timer is searched for, so a timer ID that is
        ' still listed in a group is refused without any confirmation dialog.
        Dim groupUsingTheTimer As GroupProperties = GetGroupThatContainsTimerID(aTimerId_in)
        If Not groupUsingTheTimer Is Nothing Then
            MessageBox.Show("Timer is used by " & groupUsingTheTimer.GroupName & " group. Remove this timer from the group and try again!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim currentTimer As XmlNode
        For Each currentTimer In timersList

            If currentTimer.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aTimerId_in) Then
                Dim confirmRes As DialogResult = MessageBox.Show("Are you sure to delete this Timer?", "Expand ET", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If (DialogResult.Yes = confirmRes) Then
                    ' The loop is left right after RemoveChild, so the live node list is not
                    ' walked further after it changes.
                    currentTimer.ParentNode.RemoveChild(currentTimer)
                    TimersDocument.Save(TimersFilePath)
                    isTimerDeleted = True
                    Exit For
                End If
            End If
        Next

        Return isTimerDeleted
    End Function

    ''' <summary>
    ''' Starts from every timer ID (the text before the first comma of each GetAvailableTimers
    ''' entry, trimmed) and removes each ID listed by any group. For example, timers T1, T2 and T3
    ''' with one group listing "T1, T3" give just T2.
    ''' </summary>
    Public Function GetFreeTimers() As IList(Of String)
        Dim freeTimers = New List(Of String)()

        For Each itm As String In Me.GetAvailableTimers()
            freeTimers.Add(itm.Split(",")(0).Trim())
        Next

        PrepareTimersXMLFile()
        PrepareGroupsXMLFile()
        For Each itm As String In Me.GetAvailableGroups()
            ' Each group is looked up again by its name, and its TimerIDs are split on commas and
            ' trimmed so "T1, T3" matches T1 and T3.
            For Each innItm As String In Me.GetGroupByName(itm).TimerIDs.Split(",")
                If (freeTimers.Contains(innItm.Trim())) Then
                    freeTimers.Remove(innItm.Trim())
                End If
            Next
        Next

        Return freeTimers
    End Function

#End Region

#Region "Manage GROUPS"

    ''' <summary>
    ''' Builds a 22-element Group from a new GroupProperties holding aGroupName and the defaults of
    ''' every other value. The element order (name 0, EnableGroup 1, TimerIDs 2 …
    ''' GroupSeasonalAdjustment 21) is the index map used by UpdateGroupByName and
    ''' ConvertGroupXmlIntoObject, so adding or reordering an element means changing all three. Name
    ''' uniqueness is not checked here; IsGroupInUse tests for an existing name.
    ''' </summary>
    Public Sub AddGroup(ByVal aGroupName As String)

        PrepareGroupsXMLFile()

        Dim groupListNode = GroupsDocument.GetElementsByTagName("GroupsList")(0)
        If Not (groupListNode Is Nothing) AndAlso groupListNode.ChildNodes.Count >= MaxGroups Then
            MessageBox.Show("You are exceeding maximum number of groups. Try to delete existing groups and try again!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Every value except the name comes from what the GroupProperties constructor sets, and
        ' Boolean and Integer values are stored as their ToString text.
        Dim groupTemplate = New GroupProperties(aGroupName)
        Dim groupNode As XmlElement = GroupsDocument.CreateElement("Group")
        Dim groupPropertyElement As XmlElement
        Dim groupPropertyNodeValue As XmlNode

        'Group Name
        groupPropertyElement = GroupsDocument.CreateElement("GroupName")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "GroupNameValue", "")
        groupPropertyNodeValue.Value = groupTemplate.GroupName
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'EnableGroup
        groupPropertyElement = GroupsDocument.CreateElement("EnableGroup")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "EnableGroupValue", "")
        groupPropertyNodeValue.Value = groupTemplate.EnableGroup.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'TimerIDs
        groupPropertyElement = GroupsDocument.CreateElement("TimerIDs")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "TimerIDsValue", "")
        ' If TimerIDs is empty, this element reloads with no text child; the readers at positions
        ' 2 handle that case.
        groupPropertyNodeValue.Value = groupTemplate.TimerIDs
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'EvenDays
        groupPropertyElement = GroupsDocument.CreateElement("EvenDays")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "EvenDaysValue", "")
        groupPropertyNodeValue.Value = groupTemplate.EvenDays.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'OddDays
        groupPropertyElement = GroupsDocument.CreateElement("OddDays")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "OddDaysValue", "")
        groupPropertyNodeValue.Value = groupTemplate.OddDays.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Skip31st
        groupPropertyElement = GroupsDocument.CreateElement("Skip31st")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "Skip31stValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Skip31st.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'IntervalWater
        groupPropertyElement = GroupsDocument.CreateElement("IntervalWater")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "IntervalWaterValue", "")
        groupPropertyNodeValue.Value = groupTemplate.IntervalWater.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'WaterEvery
        groupPropertyElement = GroupsDocument.CreateElement("WaterEvery")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "WaterEveryValue", "")
        groupPropertyNodeValue.Value = groupTemplate.WaterEvery.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'StartIn
        groupPropertyElement = GroupsDocument.CreateElement("StartIn")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "StartInValue", "")
        groupPropertyNodeValue.Value = groupTemplate.StartIn.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Weekly
        groupPropertyElement = GroupsDocument.CreateElement("Weekly")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "WeeklyValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Weekly.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Sun
        groupPropertyElement = GroupsDocument.CreateElement("Sun")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "SunValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Sun.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Mon
        groupPropertyElement = GroupsDocument.CreateElement("Mon")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "MonValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Mon.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Tue
        groupPropertyElement = GroupsDocument.CreateElement("Tue")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "TueValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Tue.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Wed
        groupPropertyElement = GroupsDocument.CreateElement("Wed")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "WedValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Wed.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Thu
        groupPropertyElement = GroupsDocument.CreateElement("Thu")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "ThuValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Thu.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Fri
        groupPropertyElement = GroupsDocument.CreateElement("Fri")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "FriValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Fri.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'Sat
        groupPropertyElement = GroupsDocument.CreateElement("Sat")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "SatValue", "")
        groupPropertyNodeValue.Value = groupTemplate.Sat.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'StartHr
        groupPropertyElement = GroupsDocument.CreateElement("StartHr")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "StartHrValue", "")
        groupPropertyNodeValue.Value = groupTemplate.StartHr.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'StartMin
        groupPropertyElement = GroupsDocument.CreateElement("StartMin")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "StartMinValue", "")
        groupPropertyNodeValue.Value = groupTemplate.StartMin.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'DelayMin
        groupPropertyElement = GroupsDocument.CreateElement("DelayMin")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "DelayMinValue", "")
        groupPropertyNodeValue.Value = groupTemplate.DelayMin.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'DelaySec
        groupPropertyElement = GroupsDocument.CreateElement("DelaySec")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "DelaySecValue", "")
        groupPropertyNodeValue.Value = groupTemplate.DelaySec.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)

        'GroupSeasonalAdjustment
        groupPropertyElement = GroupsDocument.CreateElement("GroupSeasonalAdjustment")
        groupPropertyNodeValue = GroupsDocument.CreateNode(XmlNodeType.Text, "GroupSeasonalAdjustmentValue", "")
        groupPropertyNodeValue.Value = groupTemplate.GroupSeasonalAdjustment.ToString()
        groupPropertyElement.AppendChild(groupPropertyNodeValue)
        groupNode.AppendChild(groupPropertyElement)


        ' The Nothing test above guards only the limit check; the append needs an existing
        ' GroupsList.
        groupListNode.AppendChild(groupNode)
        GroupsDocument.Save(GroupsFilePath)

        MessageBox.Show("A new group is created successfully!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Despite the name, this only tests whether any group's name equals aGroupName_in exactly; it
    ''' does not look at timer membership.
    ''' </summary>
    Public Function IsGroupInUse(ByVal aGroupName_in As String) As Boolean

        PrepareGroupsXMLFile()

        Dim groupsList = GroupsDocument.GetElementsByTagName("Group")

        Dim currentGroup As XmlNode
        For Each currentGroup In groupsList

            If currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aGroupName_in) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns group names in document order, or an empty list when GroupsList has no children.
    ''' </summary>
    Public Function GetAvailableGroups() As IList(Of String)

        Dim groups = New List(Of String)()

        PrepareGroupsXMLFile()

        Dim groupsListNode = GroupsDocument.GetElementsByTagName("GroupsList")(0)

        If Not (groupsListNode Is Nothing) AndAlso groupsListNode.ChildNodes.Count > 0 Then

            Dim currentGroupNode As XmlNode
            For Each currentGroupNode In groupsListNode.ChildNodes
                ' The name is read without a count check, so each GroupName element is expected to
                ' hold text.
                Dim item As String = currentGroupNode.ChildNodes(0).ChildNodes.Item(0).Value
                groups.Add(item)
            Next
        End If

        Return groups

    End Function

    ''' <summary>
    ''' Matches aGroupId_in against the group name text and converts the first match. It returns
    ''' Nothing when no group has that name.
    ''' </summary>
    Public Function GetGroupByName(ByVal aGroupId_in As String) As GroupProperties

        Dim group As GroupProperties = Nothing

        PrepareGroupsXMLFile()

        Dim groupsList = GroupsDocument.GetElementsByTagName("Group")

        Dim currentGroup As XmlNode
        For Each currentGroup In groupsList

            If currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aGroupId_in) Then

                group = ConvertGroupXmlIntoObject(currentGroup)

                Return group

            End If
        Next

        Return group
    End Function

    ''' <summary>
    ''' Overwrites every value of the first group whose current name equals aGroupName_in, including
    ''' the name itself, so a rename is done by passing the old name and an object holding the new
    ''' name. It saves and returns True on a match and returns False otherwise.
    ''' </summary>
    Public Function UpdateGroupByName(ByVal aGroupName_in As String, ByVal aGroupObject_in As GroupProperties) As Boolean

        Dim flagUpdateOperation As Boolean = False
        PrepareGroupsXMLFile()

        Dim groupsList = GroupsDocument.GetElementsByTagName("Group")

        Dim currentGroup As XmlNode
        For Each currentGroup In groupsList

            If currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aGroupName_in) Then
                ' All positions except 2 are written straight into their existing text node, so
                ' those elements must already hold text, as AddGroup writes them.
                currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value = aGroupObject_in.GroupName             ' Updating group name
                currentGroup.ChildNodes.Item(1).ChildNodes.Item(0).Value = aGroupObject_in.EnableGroup.ToString()           ' Updating enable group
                ' TimerIDs can be an empty element (no timers attached) that reloaded without a
                ' text child, so a text node is created for it when needed.
                If (currentGroup.ChildNodes(2).ChildNodes.Count > 0) Then           ' Updating the timer IDs that are attached to this group
                    currentGroup.ChildNodes.Item(2).ChildNodes.Item(0).Value = aGroupObject_in.TimerIDs
                Else
                    Dim timerNodeValue As XmlNode = GroupsDocument.CreateNode(XmlNodeType.Text, "TimerIdsValue", "")
                    timerNodeValue.Value = aGroupObject_in.TimerIDs
                    currentGroup.ChildNodes.Item(2).AppendChild(timerNodeValue)
                End If
                currentGroup.ChildNodes.Item(3).ChildNodes.Item(0).Value = aGroupObject_in.EvenDays.ToString()              ' Updating Even Days
                currentGroup.ChildNodes.Item(4).ChildNodes.Item(0).Value = aGroupObject_in.OddDays.ToString()               ' Updating Odd Days
                currentGroup.ChildNodes.Item(5).ChildNodes.Item(0).Value = aGroupObject_in.Skip31st.ToString()              ' Updating Skip31st
                currentGroup.ChildNodes.Item(6).ChildNodes.Item(0).Value = aGroupObject_in.IntervalWater.ToString()         ' Updating IntervalWater
                currentGroup.ChildNodes.Item(7).ChildNodes.Item(0).Value = aGroupObject_in.WaterEvery.ToString()            ' Updating WaterEvery
                currentGroup.ChildNodes.Item(8).ChildNodes.Item(0).Value = aGroupObject_in.StartIn.ToString()               ' Updating StartIn
                currentGroup.ChildNodes.Item(9).ChildNodes.Item(0).Value = aGroupObject_in.Weekly.ToString()                ' Updating Weekly
                currentGroup.ChildNodes.Item(10).ChildNodes.Item(0).Value = aGroupObject_in.Sun.ToString()                   ' Updating Sun
                currentGroup.ChildNodes.Item(11).ChildNodes.Item(0).Value = aGroupObject_in.Mon.ToString()                   ' Updating Mon
                currentGroup.ChildNodes.Item(12).ChildNodes.Item(0).Value = aGroupObject_in.Tue.ToString()                   ' Updating Tue
                currentGroup.ChildNodes.Item(13).ChildNodes.Item(0).Value = aGroupObject_in.Wed.ToString()                   ' Updating Wed
                currentGroup.ChildNodes.Item(14).ChildNodes.Item(0).Value = aGroupObject_in.Thu.ToString()                   ' Updating Thu
                currentGroup.ChildNodes.Item(15).ChildNodes.Item(0).Value = aGroupObject_in.Fri.ToString()                   ' Updating Fri
                currentGroup.ChildNodes.Item(16).ChildNodes.Item(0).Value = aGroupObject_in.Sat.ToString()                   ' Updating Sat
                currentGroup.ChildNodes.Item(17).ChildNodes.Item(0).Value = aGroupObject_in.StartHr.ToString()               ' Updating StartHr
                currentGroup.ChildNodes.Item(18).ChildNodes.Item(0).Value = aGroupObject_in.StartMin.ToString()              ' Updating StartMin
                currentGroup.ChildNodes.Item(19).ChildNodes.Item(0).Value = aGroupObject_in.DelayMin.ToString()              ' Updating DelayMin
                currentGroup.ChildNodes.Item(20).ChildNodes.Item(0).Value = aGroupObject_in.DelaySec.ToString()              ' Updating DelaySec.
                currentGroup.ChildNodes.Item(21).ChildNodes.Item(0).Value = aGroupObject_in.GroupSeasonalAdjustment.ToString()  'Updating GroupSeasonalAdjustment

                GroupsDocument.Save(GroupsFilePath)

                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Asks for confirmation and removes the first matching group the user confirms. Timers are not
    ''' touched; because the link lives only in the group's TimerIDs, the group's timers become free
    ''' for GetFreeTimers and deletable by DeleteTimerById.
    ''' </summary>
    Public Function DeleteGroupByName(ByVal aGroupName_in As String) As Boolean

        Dim isGroupDeleted As Boolean = False
        PrepareGroupsXMLFile()

        Dim groupsList = GroupsDocument.GetElementsByTagName("Group")

        Dim currentGroup As XmlNode
        For Each currentGroup In groupsList

            If currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value.Equals(aGroupName_in) Then
                Dim confirmRes As DialogResult = MessageBox.Show("Are you sure to delete this Group?", "Expand ET", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If (DialogResult.Yes = confirmRes) Then
                    currentGroup.ParentNode.RemoveChild(currentGroup)
                    GroupsDocument.Save(GroupsFilePath)
                    isGroupDeleted = True
                    Exit For
                End If
            End If
        Next

        Return isGroupDeleted

    End Function

    ''' <summary>
    ''' Splits each group's TimerIDs on commas and compares trimmed parts with the trimmed
    ''' aTimerId_in. For example, "T1, T3" matches T3. It returns the first group found, loaded
    ''' again by name through GetGroupByName, or Nothing when no group lists the ID.
    ''' </summary>
    Public Function GetGroupThatContainsTimerID(ByVal aTimerId_in As String) As GroupProperties
        Dim group As GroupProperties = Nothing

        PrepareGroupsXMLFile()

        Dim groupsList = GroupsDocument.GetElementsByTagName("Group")

        Dim currentGroup As XmlNode
        For Each currentGroup In groupsList

            ' Groups with an empty TimerIDs element are skipped.
            If currentGroup.ChildNodes.Item(2).ChildNodes.Count > 0 Then
                Dim timerIdList As String = currentGroup.ChildNodes.Item(2).ChildNodes.Item(0).Value

                For Each nextTimerID As String In timerIdList.Split(",")
                    nextTimerID = nextTimerID.Trim()
                    If (nextTimerID.Equals(aTimerId_in.Trim())) Then
                        group = GetGroupByName(currentGroup.ChildNodes.Item(0).ChildNodes.Item(0).Value)
                        Return group
                    End If
                Next
            End If
        Next

        Return group
    End Function

#End Region

#Region "Timer File Creation"

    ''' <summary>
    ''' The file is created before loading so Load always has something to read. Loading happens
    ''' only when the cache is empty; later calls only check that the file exists.
    ''' </summary>
    Private Sub PrepareTimersXMLFile()
        If Not File.Exists(TimersFilePath) Then
            Me.CreateTimerXmlFile()
        End If

        If TimersDocument Is Nothing Then
            TimersDocument = New XmlDocument()
            ' With no resolver, Load does not fetch external resources such as DTDs referenced by
            ' the file.
            TimersDocument.XmlResolver = Nothing
            TimersDocument.Load(TimersFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Writes an XML declaration marked standalone and an empty TimersList root, which is the
    ''' element AddTimer appends to. The path built here is the same as TimersFilePath.
    ''' </summary>
    Private Sub CreateTimerXmlFile()
        Dim xmldoc As XmlTextWriter = New XmlTextWriter(CurrentPath & "Timers.xml", Encoding.UTF8)

        xmldoc.WriteStartDocument(True)
        xmldoc.Formatting = Formatting.Indented
        xmldoc.Indentation = 2
        xmldoc.WriteStartElement("TimersList")
        ' With no content written, the root is closed as an empty element.
        xmldoc.WriteEndElement()

        xmldoc.WriteEndDocument()
        ' Close flushes the writer and releases the file, so the Load that follows in
        ' PrepareTimersXMLFile can open it.
        xmldoc.Close()
    End Sub

#End Region

#Region "Group File Creation"

    ''' <summary>
    ''' Works the same way as PrepareTimersXMLFile for the groups file and its cached document.
    ''' </summary>
    Private Sub PrepareGroupsXMLFile()
        If Not File.Exists(GroupsFilePath) Then
            Me.CreateGroupsXmlFile()
        End If

        If GroupsDocument Is Nothing Then
            GroupsDocument = New XmlDocument()
            GroupsDocument.XmlResolver = Nothing
            GroupsDocument.Load(GroupsFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Writes a standalone declaration and an empty GroupsList root for AddGroup to append to.
    ''' </summary>
    Private Sub CreateGroupsXmlFile()
        Dim xmldoc As XmlTextWriter = New XmlTextWriter(CurrentPath & "Groups.xml", Encoding.UTF8)

        xmldoc.WriteStartDocument(True)
        xmldoc.Formatting = Formatting.Indented
        xmldoc.Indentation = 2
        xmldoc.WriteStartElement("GroupsList")
        xmldoc.WriteEndElement()

        xmldoc.WriteEndDocument()
        xmldoc.Close()
    End Sub

    ''' <summary>
    ''' Reads the 22 values by the positions AddGroup writes. Values parsed with Convert.ToBoolean
    ''' accept "True" or "False" in any case, and those parsed with Convert.ToInt32 accept text such
    ''' as "15". Other text makes them throw. EnableGroup, Skip31st and the day values are assigned
    ''' the raw text, which leaves the conversion to the property's declared type.
    ''' </summary>
    Private Function ConvertGroupXmlIntoObject(ByVal aGroupXml_in As XmlNode) As GroupProperties

        Dim group = New GroupProperties(aGroupXml_in.ChildNodes(0).ChildNodes(0).Value)
        group.EnableGroup = aGroupXml_in.ChildNodes(1).ChildNodes(0).Value

        ' An empty TimerIDs element becomes an empty string, which splits into a single empty part
        ' in the callers that split it.
        If aGroupXml_in.ChildNodes(2).ChildNodes.Count > 0 Then
            group.TimerIDs = aGroupXml_in.ChildNodes(2).ChildNodes(0).Value
        Else
            group.TimerIDs = ""
        End If

        group.EvenDays = Convert.ToBoolean(aGroupXml_in.ChildNodes(3).ChildNodes(0).Value)
        group.OddDays = Convert.ToBoolean(aGroupXml_in.ChildNodes(4).ChildNodes(0).Value)
        group.Skip31st = aGroupXml_in.ChildNodes(5).ChildNodes(0).Value
        group.IntervalWater = Convert.ToBoolean(aGroupXml_in.ChildNodes(6).ChildNodes(0).Value)
        group.WaterEvery = Convert.ToInt32(aGroupXml_in.ChildNodes(7).ChildNodes(0).Value)
        group.StartIn = Convert.ToInt32(aGroupXml_in.ChildNodes(8).ChildNodes(0).Value)
        group.Weekly = Convert.ToBoolean(aGroupXml_in.ChildNodes(9).ChildNodes(0).Value)
        group.Sun = aGroupXml_in.ChildNodes(10).ChildNodes(0).Value
        group.Mon = aGroupXml_in.ChildNodes(11).ChildNodes(0).Value
        group.Tue = aGroupXml_in.ChildNodes(12).ChildNodes(0).Value
        group.Wed = aGroupXml_in.ChildNodes(13).ChildNodes(0).Value
        group.Thu = aGroupXml_in.ChildNodes(14).ChildNodes(0).Value
        group.Fri = aGroupXml_in.ChildNodes(15).ChildNodes(0).Value
        group.Sat = aGroupXml_in.ChildNodes(16).ChildNodes(0).Value
        group.StartHr = Convert.ToInt32(aGroupXml_in.ChildNodes(17).ChildNodes(0).Value)
        group.StartMin = Convert.ToInt32(aGroupXml_in.ChildNodes(18).ChildNodes(0).Value)
        group.DelayMin = Convert.ToInt32(aGroupXml_in.ChildNodes(19).ChildNodes(0).Value)
        group.DelaySec = Convert.ToInt32(aGroupXml_in.ChildNodes(20).ChildNodes(0).Value)
        group.GroupSeasonalAdjustment = Convert.ToInt32(aGroupXml_in.ChildNodes(21).ChildNodes(0).Value)

        Return group
    End Function

#End Region

End Class
