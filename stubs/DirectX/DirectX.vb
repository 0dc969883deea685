' Stand-in for Managed DirectX's Microsoft.DirectX namespace (the real library cannot be had):
' Matrix and Vector3 do real arithmetic; GraphicsStream reads and writes a locked block of
' surface pixels. Nothing here draws on screen.

Namespace Microsoft.DirectX

    ''' <summary>A 4x4 matrix in Direct3D's row-vector layout (translation in M41, M42, M43).</summary>
    Public Structure Matrix
        Public M11, M12, M13, M14 As Single
        Public M21, M22, M23, M24 As Single
        Public M31, M32, M33, M34 As Single
        Public M41, M42, M43, M44 As Single

        Public Shared ReadOnly Property Identity As Matrix
            Get
                Dim m As New Matrix
                m.M11 = 1 : m.M22 = 1 : m.M33 = 1 : m.M44 = 1
                Return m
            End Get
        End Property

        Public Shared Function Translation(x As Single, y As Single, z As Single) As Matrix
            Dim m As Matrix = Identity
            m.M41 = x : m.M42 = y : m.M43 = z
            Return m
        End Function

        Public Shared Function RotationZ(angle As Single) As Matrix
            Dim m As Matrix = Identity
            Dim c As Single = CSng(Math.Cos(angle)), s As Single = CSng(Math.Sin(angle))
            m.M11 = c : m.M12 = s
            m.M21 = -s : m.M22 = c
            Return m
        End Function

        Public Shared Function Multiply(left As Matrix, right As Matrix) As Matrix
            Dim a As Single(,) = left.ToArray(), b As Single(,) = right.ToArray()
            Dim r(3, 3) As Single
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    For k As Integer = 0 To 3
                        r(i, j) += a(i, k) * b(k, j)
                    Next
                Next
            Next
            Dim m As New Matrix
            m.M11 = r(0, 0) : m.M12 = r(0, 1) : m.M13 = r(0, 2) : m.M14 = r(0, 3)
            m.M21 = r(1, 0) : m.M22 = r(1, 1) : m.M23 = r(1, 2) : m.M24 = r(1, 3)
            m.M31 = r(2, 0) : m.M32 = r(2, 1) : m.M33 = r(2, 2) : m.M34 = r(2, 3)
            m.M41 = r(3, 0) : m.M42 = r(3, 1) : m.M43 = r(3, 2) : m.M44 = r(3, 3)
            Return m
        End Function

        Private Function ToArray() As Single(,)
            Return New Single(,) {{M11, M12, M13, M14}, {M21, M22, M23, M24}, {M31, M32, M33, M34}, {M41, M42, M43, M44}}
        End Function
    End Structure

    Public Structure Vector3
        Public X, Y, Z As Single

        Public Sub New(x As Single, y As Single, z As Single)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure

    ''' <summary>A stream over a block of unmanaged memory, here the pixels of a locked surface.
    ''' Writes past the end of the block are cut off.</summary>
    Public Class GraphicsStream
        Inherits Stream

        Private ReadOnly start As IntPtr
        Private ReadOnly size As Long
        Private pos As Long

        Friend Sub New(start As IntPtr, size As Long)
            Me.start = start
            Me.size = size
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property Length As Long
            Get
                Return size
            End Get
        End Property
        Public Overrides Property Position As Long
            Get
                Return pos
            End Get
            Set(value As Long)
                pos = value
            End Set
        End Property

        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Select Case origin
                Case SeekOrigin.Begin : pos = offset
                Case SeekOrigin.Current : pos += offset
                Case SeekOrigin.End : pos = size + offset
            End Select
            Return pos
        End Function

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Dim n As Integer = CInt(Math.Max(0, Math.Min(count, size - pos)))
            If n > 0 Then Marshal.Copy(New IntPtr(start.ToInt64() + pos), buffer, offset, n)
            pos += n
            Return n
        End Function

        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            Dim n As Integer = CInt(Math.Max(0, Math.Min(count, size - pos)))
            If n > 0 Then Marshal.Copy(buffer, offset, New IntPtr(start.ToInt64() + pos), n)
            pos += count
        End Sub

        Public Overloads Sub Write(data() As Byte)
            Write(data, 0, data.Length)
        End Sub

        Public Overrides Sub Flush()
        End Sub

        Public Overrides Sub SetLength(value As Long)
            Throw New NotSupportedException()
        End Sub
    End Class

End Namespace
