''' <summary>
''' Lets the user pick a binary file and scans it block by block, counting block kinds by a two-byte
''' little-endian type code. The load button calls LoadGeodata, which reads an 18-byte header and
''' then uses each block's type to decide how many bytes to consume. The tallies stay local, so the
''' only visible results are the window title and the returned Boolean.
''' </summary>
Public Class frmGeodata

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Private Sub frmGeodata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Reads the chosen file from start to end to count its block kinds. At a block it can't read
    ''' it stops and returns False; otherwise it returns True.
    ''' </summary>
    Public Function LoadGeodata() As Boolean
        ' _result starts True, so a cancelled dialog or a header-only file reports success.
        Dim _dlg As New OpenFileDialog, _result As Boolean = True

        With _dlg
            .ShowDialog(Me)
            If .FileName <> "" Then

                Me.Text = "GEODATA [" & .FileName & "]"

                ' Closing the reader at the end also closes this read-only stream.
                Dim _reader As New System.IO.BinaryReader(System.IO.File.Open(.FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read))
                Dim _blocks As Long, _complex As Long, _multilayer As Long, _min As Long, _max As Long
                Dim _type As Integer
                Dim _header As Byte()
                Dim _vector, _height, _spawnz As UInteger
                Dim _value As Integer
                Dim _e1, _e2 As Integer
                Dim _row, _col As Integer
                _blocks = 0 : _complex = 0 : _min = 0 : _multilayer = 0
                Dim _al As New ArrayList
                ' Six bytes plus three UInt32 values put the first block at offset 18.
                _header = _reader.ReadBytes(6)
                _vector = _reader.ReadUInt32
                _height = _reader.ReadUInt32
                _spawnz = _reader.ReadUInt32
                Dim x As Integer = 0, y As Integer = 0
                While _result AndAlso _reader.BaseStream.Position < _reader.BaseStream.Length
                    ' Shows the bytes left in the title about every 50000 bytes, e.g. when 100003
                    ' remain, since the remainder is 3.
                    If (_reader.BaseStream.Length - _reader.BaseStream.Position) Mod 50000 < 10 Then Me.Text = (_reader.BaseStream.Length - _reader.BaseStream.Position)
                    _e1 = _reader.ReadByte
                    _e2 = _reader.ReadByte
                    ' Bytes 4 then 1 give type 4 + 1 * 256 = 260.
                    _type = _e1 + _e2 * 256
                    'Reordering bytes back to correct representation for UNICODE type calculations (short).
                    If _type > _max Then _max = _type
                    If Not _al.Contains(_type) Then _al.Add(_type)
                    Select Case _type
                        ' A flat block carries two Int16 values, 4 bytes.
                        Case 0
                            _blocks = _blocks + 1
                            x = _reader.ReadInt16
                            y = _reader.ReadInt16
                        ' An 8 by 8 grid of Int16 values, 128 bytes, follows.
                        Case 64
                            Dim _value2(7, 7) As Integer
                            For _row = 0 To 7
                                For _col = 0 To 7
                                    _value2(_row, _col) = _reader.ReadInt16
                                Next
                            Next
                            _complex = _complex + 1
                        Case Else
                            ' Codes 65 to 511 are multilayer; codes 1 to 63 or 512 and above fail
                            ' the scan.
                            If _type > 64 And _type < 512 Then
                                _multilayer = _multilayer + 1

                                Dim _z As Integer
                                _z = 0
                                ' Each pass reads a count, skips that many Int16 values and adds
                                ' the count to _z until _z reaches the type code; e.g. type 65
                                ' read as six counts of 10 and then 5.
                                While _z < _type
                                    _value = _reader.ReadInt16
                                    ' A count of 0 would leave _z unchanged, and counts above 10
                                    ' are refused; both end the scan.
                                    If _value > 10 Or _value = 0 Then
                                        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                                        _result = False
                                        Exit While
                                    End If
                                    For i As Long = 1 To _value
                                        Dim _value2 As Integer
                                        _value2 = _reader.ReadInt16
                                    Next
                                    _z = _z + _value
                                End While
                            Else
                                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                                _result = False
                            End If
                    End Select
                End While
                _reader.Close()
                _al.Sort()

            End If
        End With

        Return _result
    End Function

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        LoadGeodata()

    End Sub
End Class
