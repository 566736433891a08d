' Runs serial-port I/O on a BackgroundWorker: SendRequest queues commands, and the worker loop
' writes each one, sleeps for its delay, and collects incoming bytes into frames. Sent commands
' and received frames come back through ReportProgress, so the callbacks run on the context that
' called Start. Start must be called before IsBusy, because the worker is created there. Stop ends
' the loop, and the aborted callback then fires.
Option Strict On
Option Explicit On
Option infer Off

Imports System.Collections.Generic
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.IO.Ports

Public Class SerialCommunicationThread
    ''' <summary>
    ''' One queued write: the bytes to send, the pause after writing, and a callback that is given
    ''' those same bytes once they are written.
    ''' </summary>
    Private Class C_SEND_REQUEST
        Public Command() As Byte
        Public Delay_msec As Integer
        Public Callback As Action(Of Byte())
    End Class
    ''' <summary>
    ''' Idle gap after the last received byte that ends a frame with no line feed.
    ''' </summary>
    Private Const TimeoutToReceiveNext_msec As Integer = 100
    Private _SerialPort As SerialPort
    Private WithEvents _Thread As BackgroundWorker
    ''' <summary>
    ''' Completing this queue is the signal that stops the worker.
    ''' </summary>
    Private _SendQueue As New BlockingCollection(Of C_SEND_REQUEST)
    Private _ReceiveCallback As Action(Of Byte())
    Private _AbortedCallback As Action(Of Exception)

    Public Sub New(ByVal serial_port As SerialPort)
        _SerialPort = serial_port
    End Sub

    Public Sub Start(ByVal receive_callback As Action(Of Byte()), ByVal aborted_callback As Action(Of Exception))
        _ReceiveCallback = receive_callback
        _AbortedCallback = aborted_callback
        _Thread = New BackgroundWorker
        With _Thread
            .WorkerSupportsCancellation = False
            .WorkerReportsProgress = True
        End With
        Call _Thread.RunWorkerAsync()
    End Sub

    Public Sub SendRequest(ByVal command() As Byte, ByVal delay_msec As Integer, ByVal send_callback As Action(Of Byte()))
        If _SendQueue.IsAddingCompleted = False Then
            Call _SendQueue.Add(New C_SEND_REQUEST With {.Command = command, .Delay_msec = delay_msec, .Callback = send_callback})
        End If
    End Sub

    Public Sub [Stop]()
        If _SendQueue.IsAddingCompleted = False Then
            Call _SendQueue.CompleteAdding()
        End If
    End Sub

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return _Thread.IsBusy
        End Get
    End Property

    Private Sub _Thread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _Thread.DoWork
        Dim lst_buffer As New List(Of Byte)
        Dim last_received_time As DateTime = DateTime.MinValue

        Do
            Try
                ' Requests still queued when Stop is called are never written; a result of Nothing
                ' means a normal stop.
                If _SendQueue.IsAddingCompleted = True Then
                    e.Result = Nothing : Exit Do
                End If

                Dim send_req As C_SEND_REQUEST = Nothing
                ' TryTake returns at once, so the loop keeps polling the port even when the queue
                ' is empty.
                If _SendQueue.TryTake(send_req) Then
                    Call _SerialPort.Write(send_req.Command, 0, send_req.Command.Length)
                    Call _Thread.ReportProgress(1, send_req)
                    ' Replies that arrive during this pause wait in the port's receive buffer.
                    Call Threading.Thread.Sleep(send_req.Delay_msec)
                End If

                If _SerialPort.BytesToRead > 0 Then
                    Dim ch As Byte = Convert.ToByte(_SerialPort.ReadByte)

                    last_received_time = Now()
                    Call lst_buffer.Add(ch)

                    ' The line feed stays in the frame, so O, K, LF arrive as a three-byte array.
                    If Convert.ToChar(ch) = ControlChars.Lf Then
                        Call _Thread.ReportProgress(0, lst_buffer.ToArray)
                        lst_buffer.Clear()
                    End If
                Else
                    If lst_buffer.Count > 0 Then
                        ' If O and K arrived and nothing followed for over 100 ms, they are
                        ' delivered as a two-byte array.
                        If (Now - last_received_time).TotalMilliseconds > TimeoutToReceiveNext_msec Then
                            Call _Thread.ReportProgress(0, lst_buffer.ToArray)
                            lst_buffer.Clear()
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any port error ends the worker and is passed to the aborted callback.
                e.Result = ex : Exit Do
            End Try
        Loop
    End Sub

    Private Sub _Thread_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles _Thread.ProgressChanged
        ' 0 marks a received frame and 1 a sent request, as set in DoWork.
        If e.ProgressPercentage = 0 Then
            If _ReceiveCallback IsNot Nothing Then
                Call _ReceiveCallback.Invoke(CType(e.UserState, Byte()))
            End If
        Else
            Dim send_req As C_SEND_REQUEST = CType(e.UserState, C_SEND_REQUEST)
            If send_req.Callback IsNot Nothing Then
                Call send_req.Callback.Invoke(send_req.Command)
            End If
        End If
    End Sub

    Private Sub _Thread_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _Thread.RunWorkerCompleted
        If _AbortedCallback IsNot Nothing Then
            If e.Result IsNot Nothing Then
                Call _AbortedCallback.Invoke(CType(e.Result, Exception))
            Else
                Call _AbortedCallback.Invoke(Nothing)
            End If
        End If
    End Sub
End Class
