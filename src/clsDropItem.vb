' Represents one drop entry (name, minimum and maximum count, and rate), read from and written
' back to {name;min;max;rate} text and kept in step with a bound DataRow. Rate setters go through
' SetRate, which rounds the value and updates the row at once. The Adjust methods scale values and
' rewrite the whole row through CopyTo. The name [adena] splits the scaling: AdjustRate and
' AdjustMinMax skip that entry, and AdjustAdena changes only that entry.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Data
Public Class clsDropItem

    Public m_Name As String
    Public m_Min As Long
    Public m_Max As Long
    Public m_Rate As Double

    Public m_MonsterId As Long
    Public m_MonsterName As String
    Public m_MonsterLevel As Long
    Public m_GroupId As Long
    Public m_Id As Long

    ''' <summary>
    ''' The row bound by CopyTo or CopyFrom; SetRate and the Adjust methods write into it, so a row
    ''' must be bound first.
    ''' </summary>
    Private m_Row As DataRow

    Public Sub SetRate(ByVal pRate As Double)

        ' Rounds to three decimals by way of text, so 12.34567 is stored as 12.346.
        m_Rate = modMath.DbFloat(Format(pRate, "0.000"))
        m_Row.Item("Rate") = m_Rate

    End Sub

    ''' <summary>
    ''' Applies only when the etc item type looked up for the name is recipe; other items keep their
    ''' rate.
    ''' </summary>
    Public Sub SetRecipeRate(ByVal pRate As Double)

        If GetEtcItemType(m_Name) = "recipe" Then

            SetRate(pRate)

        End If

    End Sub

    Public Sub SetMaterialRate(ByVal pRate As Double)
        If GetEtcItemType(m_Name) = "material" Then

            SetRate(pRate)

        End If
    End Sub

    Public Sub SetItemRate(ByVal ItemType As String, ByVal EtcItemType As String, ByVal pRate As Double)

        If GetItemType(m_Name) = ItemType Then

            If GetEtcItemType(m_Name) = EtcItemType Then

                SetRate(pRate)

            End If

        End If

    End Sub

    Public Sub SetName(ByVal pName As String)

        m_Name = pName

    End Sub

    Public Sub SetMin(ByVal pMin As Long)

        m_Min = pMin

    End Sub

    Public Sub SetMax(ByVal pMax As Long)

        m_Max = pMax

    End Sub

    Public Sub SetMonsterId(ByVal Id As Long, ByVal Name As String, ByVal Level As Long)

        m_MonsterId = Id
        m_MonsterName = Name
        m_MonsterLevel = Level

    End Sub

    Public Sub SetGroupId(ByVal Id As Long)

        m_GroupId = Id

    End Sub

    Public Sub SetId(ByVal Id As Long)

        m_Id = Id

    End Sub

    Public Sub New(ByVal pStr As String)

        Dim mSplit() As String

        ' After the braces are stripped, the text needs at least four semicolon-separated fields.
        ' An empty string leaves every field at its default.
        If pStr <> "" Then

            pStr = pStr.Replace("{", "").Replace("}", "")

            mSplit = Split(pStr, ";")

            m_Name = mSplit(0)
            m_Min = CLng(mSplit(1))
            m_Max = CLng(mSplit(2))

            m_Rate = modMath.DbFloat(mSplit(3))

        Else

            'Else do nothing

        End If

    End Sub

    Public Function Encode() As String

        ' Produces the same layout the constructor reads.
        Encode = "{" & m_Name & ";" & m_Min & ";" & m_Max & ";" & m_Rate & "}"

    End Function

    ''' <summary>
    ''' Reloads the fields from whatever the bound row holds now.
    ''' </summary>
    Public Sub Refresh()

        CopyFrom(m_Row)

    End Sub

    Public Sub AdjustRate(ByVal Ammount As Single)

        If Not m_Name.Equals("[adena]") Then

            ' Same rule as the group rate: amounts within 0.1 of zero do nothing, negative amounts
            ' divide by their size, and positive amounts multiply.
            If Ammount < -0.1 Then

                m_Rate /= Abs(Ammount)

            ElseIf Ammount > 0.1 Then

                m_Rate *= Ammount

            Else

                'Ammount = zero, do nothing

            End If

            If m_Rate < 0 Then

                m_Rate = 0.1

            Else

                'Do nothing

            End If

            ' CopyTo writes the raw rate, then SetRate rounds it to three decimals and writes it
            ' again.
            CopyTo(m_Row)
            SetRate(m_Rate)

        Else

            'Do nothing

        End If

    End Sub

    Public Sub AdjustAdena(ByVal Ammount As Single)

        If m_Name.Equals("[adena]") Then
            ' Unlike AdjustRate, any nonzero amount counts here.
            If Ammount < 0 Then

                ' Min and Max are whole numbers, so the quotient is rounded back; 10 divided by 3
                ' is stored as 3.
                m_Min /= Abs(Ammount)
                m_Max /= Abs(Ammount)

            ElseIf Ammount > 0 Then

                m_Min *= Ammount
                m_Max *= Ammount

            Else

                'Ammount = zero, do nothing

            End If

            ' A negative result is replaced with 1.
            If m_Min < 0 Then

                m_Min = 1

            Else

                'Do nothing

            End If

            If m_Max < 0 Then

                m_Max = 1

            Else

                'Do nothing

            End If

            CopyTo(m_Row)

        Else

            'Do nothing

        End If

    End Sub


    ''' <summary>
    ''' Min and Max are scaled independently, and a zero factor leaves that bound unchanged.
    ''' </summary>
    Public Sub AdjustMinMax(ByVal Min As Single, ByVal Max As Single)

        If Not m_Name.Equals("[adena]") Then

            If Min < 0 Then

                m_Min /= Abs(Min)

            ElseIf Min > 0 Then

                m_Min *= Min

            Else

                'Min = zero, do nothing

            End If

            If Max < 0 Then

                m_Max /= Abs(Max)

            ElseIf Max > 0 Then

                m_Max *= Max

            Else

                'Max = zero, do nothing

            End If

            If m_Min < 0 Then

                m_Min = 1

            Else

                'Do nothing

            End If

            If m_Max < 0 Then

                m_Max = 1

            Else

                'Do nothing

            End If

            CopyTo(m_Row)

        Else

            'Do nothing

        End If

    End Sub

    Public Sub CopyTo(ByRef DT As DataTable)

        m_Row = DT.NewRow
        DT.Rows.Add(m_Row)
        CopyTo(m_Row)

    End Sub

    ''' <summary>
    ''' Writes every field and then binds the item to Row. Monster and Level are read-only columns,
    ''' so each one is unlocked just for its write.
    ''' </summary>
    Public Sub CopyTo(ByRef Row As DataRow)

        With Row

            .Item("MonsterId") = m_MonsterId
            .Table.Columns("Monster").ReadOnly = False
            .Item("Monster") = m_MonsterName
            .Table.Columns("Monster").ReadOnly = True
            .Table.Columns("Level").ReadOnly = False
            .Item("Level") = m_MonsterLevel
            .Table.Columns("Level").ReadOnly = True

            .Item("GroupId") = m_GroupId
            .Item("ItemId") = m_Id
            .Item("Name") = m_Name
            .Item("Min") = m_Min
            .Item("Max") = m_Max
            .Item("Rate") = m_Rate

        End With

        m_Row = Row

    End Sub

    Public Sub CopyFrom(ByRef Row As DataRow)

        If Row IsNot Nothing Then

            With Row
                m_MonsterId = CLng(.Item("MonsterId"))
                m_GroupId = CLng(.Item("GroupId"))
                m_Id = CLng(.Item("ItemId"))
                m_Name = CStr(.Item("Name"))
                m_Min = CLng(.Item("Min"))
                m_Max = CLng(.Item("Max"))
                ' The rate goes through text and modMath.DbFloat, while the other fields are
                ' converted directly.
                m_Rate = modMath.DbFloat(CStr(.Item("Rate")))
            End With

        Else

            'Else do nothing

        End If

        ' Binds even when Row is Nothing, which unbinds the item.
        m_Row = Row

    End Sub

End Class
