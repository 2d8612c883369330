' Declares the data-access contracts for permit approval conditions, refunds, status headers,
' supporting document references, status messages and their details, summaries, submitted
' declarations and rejection messages. Most operations appear four times: once with no transaction
' argument and once each taking a MySQL, SQL Server or SQLite transaction, so a caller holding an
' open transaction on one of those providers can enlist the call in it. Rows are keyed by job
' number, CR number and user ID, plus a sequence number, error ID, condition type or message type
' where several rows share a key. Single-row calls exchange a Structures type; Records calls
' exchange a DataSet.
Option Strict On
Option Explicit On

Imports Business.Rules.Base

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic

Partial Public Class Interfaces

  ''' <summary>
  ''' Contract for permit approval conditions, marked CLSCompliant(False) so the compiler does not
  ''' check it for CLS compliance. Every member except Save takes strConditionType ByVal, so each
  ''' lookup, bulk write or delete works within one condition type for the job, CR and user given;
  ''' Save takes only the structure. LoadRecords and DeleteRecords act on all rows for that key and
  ''' type, while Load, Update and Delete pick one row by intSequenceNumber. Update takes the key
  ''' fields, sequence number included, ByRef, so an implementation can write values back to the
  ''' caller's variables.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface IPermitApprovalCondition
    Inherits IBaseInterface

    '*** FOR LOAD RECORDS ROUTINE ***
    'FOR LOAD RECORDS ROUTINE #1
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #2
    Overloads Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #3
    Overloads Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #4
    Overloads Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strConditionType As String) As Structures.structPermitApprovalCondition

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer, _
                ByVal strConditionType As String) As Structures.structPermitApprovalCondition

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer, _
                ByVal strConditionType As String) As Structures.structPermitApprovalCondition

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer, _
                ByVal strConditionType As String) As Structures.structPermitApprovalCondition

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition)
    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition)

    '*** FOR SAVE RECORDS ROUTINES ***
    'FOR SAVE RECORDS ROUTINES #1
    Overloads Function SaveRecords(ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #2
    Overloads Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #3
    Overloads Function SaveRecords(ByVal t As SqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #4
    Overloads Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update(ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer, _
                            ByVal strConditionType As String)

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update(ByVal t As MySqlTransaction, _
                            ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer, _
                            ByVal strConditionType As String)

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update(ByVal t As SqlTransaction, _
                            ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer, _
                            ByVal strConditionType As String)

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update(ByVal t As SQLiteTransaction, _
                            ByVal sPermitApprovalCondition As Structures.structPermitApprovalCondition, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer, _
                            ByVal strConditionType As String)

    '*** FOR UPDATE RECORDS ROUTINES ***
    'FOR UPDATE RECORDS ROUTINES #1
    Overloads Function UpdateRecords(ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #2
    Overloads Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #3
    Overloads Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #4
    Overloads Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE RECORDS ROUTINES #1
    Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)
    'FOR DELETE RECORDS ROUTINES #2
    Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)
    'FOR DELETE RECORDS ROUTINES #3
    Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)
    'FOR DELETE RECORDS ROUTINES #4
    Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer, _
                        ByVal strConditionType As String)

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer, _
                        ByVal strConditionType As String)

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer, _
                        ByVal strConditionType As String)

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                        ByVal t As SQLiteTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer, _
                        ByVal strConditionType As String)

  End Interface

  ''' <summary>
  ''' Contract for refunds, holding one row per job number, CR number and user ID: no member takes a
  ''' sequence number and there are no DataSet-based Records methods. Load, Save, Update and Delete
  ''' each come in the four transaction variants. Update receives the key strings ByRef, so when a
  ''' caller passes variables an implementation can change them; when a caller passes a literal or
  ''' expression, Visual Basic passes a temporary copy and any written-back value is lost.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface IRefund
    Inherits IBaseInterface

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String _
                             ) As Structures.structRefund

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
                 ) As Structures.structRefund

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
             ) As Structures.structRefund

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
            ) As Structures.structRefund

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sRefund As Structures.structRefund)
    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sRefund As Structures.structRefund)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sRefund As Structures.structRefund)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sRefund As Structures.structRefund)

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update( _
                    ByVal sRefund As Structures.structRefund, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update( _
                    ByVal t As MySqlTransaction, _
                    ByVal sRefund As Structures.structRefund, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update( _
                    ByVal t As SqlTransaction, _
                    ByVal sRefund As Structures.structRefund, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update( _
                    ByVal t As SQLiteTransaction, _
                    ByVal sRefund As Structures.structRefund, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                        ByVal t As SQLiteTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

  End Interface

  ''' <summary>
  ''' Contract for status headers, with the same one-row-per-key shape as IRefund: Load returns a
  ''' single structStatusHeader and Update takes the job number, CR number and user ID ByRef.
  ''' Because this interface, IRefund and ISummary share one member layout, a change to the key
  ''' parameters of one is likely to be wanted in the others, and every implementing class must add
  ''' the matching member for each of the four transaction variants.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface IStatusHeader
    Inherits IBaseInterface

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String _
                             ) As Structures.structStatusHeader

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
                 ) As Structures.structStatusHeader

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
             ) As Structures.structStatusHeader

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
            ) As Structures.structStatusHeader

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sStatusHeader As Structures.structStatusHeader)
    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sStatusHeader As Structures.structStatusHeader)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sStatusHeader As Structures.structStatusHeader)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sStatusHeader As Structures.structStatusHeader)

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update( _
                    ByVal sStatusHeader As Structures.structStatusHeader, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update( _
                    ByVal t As MySqlTransaction, _
                    ByVal sStatusHeader As Structures.structStatusHeader, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update( _
                    ByVal t As SqlTransaction, _
                    ByVal sStatusHeader As Structures.structStatusHeader, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update( _
                    ByVal t As SQLiteTransaction, _
                    ByVal sStatusHeader As Structures.structStatusHeader, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                        ByVal t As SQLiteTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String _
                  )

  End Interface

  ''' <summary>
  ''' Contract for supporting document references, stored as several rows per job number, CR number
  ''' and user ID told apart by intSequenceNumber. LoadRecords and DeleteRecords take no sequence
  ''' number and so cover every row for the key, while Load, Update and Delete address one sequence.
  ''' SaveRecords and UpdateRecords accept a whole DataSet and report the outcome two ways: a
  ''' Boolean result, and a ByRef strErrorMessage that an implementation can fill so the caller can
  ''' show why a batch failed.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface ISupportingDocRef
    Inherits IBaseInterface

    '*** FOR LOAD RECORDS ROUTINE ***
    'FOR LOAD RECORDS ROUTINE #1
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #2
    Overloads Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #3
    Overloads Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #4
    Overloads Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structSupportingDocumentReference

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structSupportingDocumentReference

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structSupportingDocumentReference

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structSupportingDocumentReference

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sSupportingDocRef As Structures.structSupportingDocumentReference)
    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sSupportingDocRef As Structures.structSupportingDocumentReference)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sSupportingDocRef As Structures.structSupportingDocumentReference)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sSupportingDocRef As Structures.structSupportingDocumentReference)

    '*** FOR SAVE RECORDS ROUTINES ***
    'FOR SAVE RECORDS ROUTINES #1
    Overloads Function SaveRecords(ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #2
    Overloads Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #3
    Overloads Function SaveRecords(ByVal t As SqlTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #4
    Overloads Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update(ByVal sSupportingDocRef As Structures.structSupportingDocumentReference, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update(ByVal t As MySqlTransaction, _
                        ByVal sSupportingDocRef As Structures.structSupportingDocumentReference, _
                        ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, _
                        ByRef strUserID As String, _
                        ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update(ByVal t As SqlTransaction, _
                            ByVal sSupportingDocRef As Structures.structSupportingDocumentReference, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update(ByVal t As SQLiteTransaction, _
                        ByVal sSupportingDocRef As Structures.structSupportingDocumentReference, _
                        ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, _
                        ByRef strUserID As String, _
                        ByRef intSequenceNumber As Integer)

    '*** FOR UPDATE RECORDS ROUTINES ***
    'FOR UPDATE RECORDS ROUTINES #1
    Overloads Function UpdateRecords(ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #2
    Overloads Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #3
    Overloads Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #4
    Overloads Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsSupportingDocRef As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE RECORDS ROUTINES #1
    Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #2
    Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #3
    Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #4
    Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

      'FOR DELETE ROUTINES #4
      Overloads Sub Delete( _
                          ByVal t As SQLiteTransaction, _
                          ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String, _
                          ByVal intSequenceNumber As Integer)
    End Interface

  ''' <summary>
  ''' Contract for status messages, laid out exactly like ISupportingDocRef but carrying
  ''' structStatusMessage: DataSet-based bulk load, save, update and delete for a job number, CR
  ''' number and user ID, and single-row Load, Save, Update and Delete addressed by
  ''' intSequenceNumber. Each operation has the untransacted form plus MySQL, SQL Server and SQLite
  ''' transaction forms, and the Update forms take every key, the sequence number included, ByRef.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface IStatusMessage
    Inherits IBaseInterface

    '*** FOR LOAD RECORDS ROUTINE ***
    'FOR LOAD RECORDS ROUTINE #1
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #2
    Overloads Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #3
    Overloads Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
    'FOR LOAD RECORDS ROUTINE #4
    Overloads Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structStatusMessage

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structStatusMessage

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structStatusMessage

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer) As Structures.structStatusMessage

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sStatusMessage As Structures.structStatusMessage)

    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sStatusMessage As Structures.structStatusMessage)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sStatusMessage As Structures.structStatusMessage)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sStatusMessage As Structures.structStatusMessage)

    '*** FOR SAVE RECORDS ROUTINES ***
    'FOR SAVE RECORDS ROUTINES #1
    Overloads Function SaveRecords(ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #2
    Overloads Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #3
    Overloads Function SaveRecords(ByVal t As SqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR SAVE RECORDS ROUTINES #4
    Overloads Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update(ByVal sStatusMessage As Structures.structStatusMessage, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update(ByVal t As MySqlTransaction, _
                            ByVal sStatusMessage As Structures.structStatusMessage, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update(ByVal t As SqlTransaction, _
                            ByVal sStatusMessage As Structures.structStatusMessage, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update(ByVal t As SQLiteTransaction, _
                            ByVal sStatusMessage As Structures.structStatusMessage, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer)

    '*** FOR UPDATE RECORDS ROUTINES ***
    'FOR UPDATE RECORDS ROUTINES #1
    Overloads Function UpdateRecords(ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #2
    Overloads Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #3
    Overloads Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
    'FOR UPDATE RECORDS ROUTINES #4
    Overloads Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE RECORDS ROUTINES #1
    Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #2
    Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #3
    Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINES #4
    Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                        ByVal t As SQLiteTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer)

  End Interface

  ''' <summary>
  ''' Contract for status message details, keyed by intErrorID rather than a plain sequence. Load
  ''' exists only without a transaction, and there are no SaveRecords or UpdateRecords members.
  ''' LoadRecords narrows to one error ID, but DeleteRecords takes only job number, CR number and
  ''' user ID, so it reaches more rows than LoadRecords returns. Update and Delete have an extra
  ''' untransacted form that also takes intSequenceNumber; the transactional forms take none.
  ''' intErrorID and intSequenceNumber are ByVal even where the string keys are ByRef, so only the
  ''' strings can be written back.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface IStatusMessageDetail
    Inherits IBaseInterface

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal intErrorID As Integer) As Structures.structStatusMessageDetail

    '*** FOR LOAD RECORDS ROUTINE ***
    'FOR LOAD RECORDS ROUTINE #1
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet
    'FOR LOAD RECORDS ROUTINE #2
    Overloads Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet
    'FOR LOAD RECORDS ROUTINE #3
    Overloads Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet
    'FOR LOAD RECORDS ROUTINE #4
    Overloads Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sStatusMessageDetail As Structures.structStatusMessageDetail)
    'FOR SAVE ROUTINES #2
     Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sStatusMessageDetail As Structures.structStatusMessageDetail)

    'FOR SAVE ROUTINES #3
     Overloads Sub Save(ByVal t As SqlTransaction, ByVal sStatusMessageDetail As Structures.structStatusMessageDetail)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sStatusMessageDetail As Structures.structStatusMessageDetail)

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update( _
                            ByVal sStatusMessageDetail As Structures.structStatusMessageDetail, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByVal intErrorID As Integer,
                            ByVal intSequenceNumber As Integer)

    'FOR UPDATE ROUTINES #1A
    Overloads Sub Update( _
                            ByVal sStatusMessageDetail As Structures.structStatusMessageDetail, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByVal intErrorID As Integer)

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update( _
                          ByVal t As MySqlTransaction, _
                          ByVal sStatusMessageDetail As Structures.structStatusMessageDetail, _
                          ByRef strJobNumber As String, _
                          ByRef strCRNumber As String, _
                          ByRef strUserID As String, _
                          ByVal intErrorID As Integer)

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update( _
                          ByVal t As SqlTransaction, _
                          ByVal sStatusMessageDetail As Structures.structStatusMessageDetail, _
                          ByRef strJobNumber As String, _
                          ByRef strCRNumber As String, _
                          ByRef strUserID As String, _
                          ByVal intErrorID As Integer)

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update( _
                          ByVal t As SQLiteTransaction, _
                          ByVal sStatusMessageDetail As Structures.structStatusMessageDetail, _
                          ByRef strJobNumber As String, _
                          ByRef strCRNumber As String, _
                          ByRef strUserID As String, _
                          ByVal intErrorID As Integer)

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intErrorID As Integer, _
                        ByVal intSequenceNumber As Integer)

    'FOR DELETE ROUTINES #1A
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intErrorID As Integer)

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intErrorID As Integer)

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                      ByVal t As SqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intErrorID As Integer)

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                      ByVal t As SQLiteTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intErrorID As Integer)

    '*** FOR DELETE RECORDS ROUTINE ***
    'FOR DELETE RECORDS ROUTINE #1
    Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINE #2
    Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINE #3
    Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    'FOR DELETE RECORDS ROUTINE #4
    Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

  End Interface

  ''' <summary>
  ''' Contract for summaries, with the same one-row-per-key shape as IRefund and IStatusHeader: a
  ''' single structSummary per job number, CR number and user ID, handled by Load, Save, Update and
  ''' Delete in the untransacted, MySQL, SQL Server and SQLite transaction forms, with Update taking
  ''' the three key strings ByRef.
  ''' </summary>
  <CLSCompliant(False)>
  Public Interface ISummary
    Inherits IBaseInterface

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String _
                             ) As Structures.structSummary

    'FOR LOAD ROUTINES #2
    Overloads Function Load( _
                ByVal t As MySqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
                 ) As Structures.structSummary

    'FOR LOAD ROUTINES #3
    Overloads Function Load( _
                ByVal t As SqlTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
             ) As Structures.structSummary

    'FOR LOAD ROUTINES #4
    Overloads Function Load( _
                ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String _
            ) As Structures.structSummary

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sSummary As Structures.structSummary)
    'FOR SAVE ROUTINES #2
    Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sSummary As Structures.structSummary)

    'FOR SAVE ROUTINES #3
    Overloads Sub Save(ByVal t As SqlTransaction, ByVal sSummary As Structures.structSummary)

    'FOR SAVE ROUTINES #4
    Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sSummary As Structures.structSummary)

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update( _
                    ByVal sSummary As Structures.structSummary, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #2
    Overloads Sub Update( _
                    ByVal t As MySqlTransaction, _
                    ByVal sSummary As Structures.structSummary, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #3
    Overloads Sub Update( _
                    ByVal t As SqlTransaction, _
                    ByVal sSummary As Structures.structSummary, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    'FOR UPDATE ROUTINES #4
    Overloads Sub Update( _
                    ByVal t As SQLiteTransaction, _
                    ByVal sSummary As Structures.structSummary, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String _
                 )

    '*** FOR DELETE ROUTINES ***
    'FOR DELETE ROUTINES #1
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #2
    Overloads Sub Delete( _
                        ByVal t As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #3
    Overloads Sub Delete( _
                        ByVal t As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

    'FOR DELETE ROUTINES #4
    Overloads Sub Delete( _
                        ByVal t As SQLiteTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String _
                  )

  End Interface

  ''' <summary>
  ''' Contract for querying submitted declarations, holding one method. Unlike the other interfaces
  ''' here it neither inherits IBaseInterface nor carries CLSCompliant(False), and it has no
  ''' transaction overloads. LoadProxy takes the CR number before the job number, the reverse of
  ''' most members in this class, and the approval date bounds arrive as To first and From second.
  ''' All eight filters are Strings and both dates are non-nullable DateTime values, so a caller
  ''' must supply real bounds, and swapped string arguments still compile and simply filter on the
  ''' wrong field.
  ''' </summary>
  Public Interface ISubmittedDeclaration
    '*** FOR LOAD ROUTINES ***
    Overloads Function LoadProxy( _
                        ByVal strCRNumber As String, _
                        ByVal strJobNumber As String, _
                        ByVal strMessageType As String, _
                        ByVal strDeclarationType As String, _
                        ByVal strImporterName As String, _
                        ByVal strInCarrierAgent As String, _
                        ByVal strExporterName As String, _
                        ByVal strOutCarrierAgent As String, _
                        ByVal dtePermitApprovalDateTo As DateTime, _
                        ByVal dtePermitApprovalDateFrom As DateTime) As DataSet
  End Interface

  ''' <summary>
  ''' Contract for rejection messages, with no transaction overloads at all. LoadProxy and every
  ''' LoadRecords form take the CR number first and no job number, while Load, Update and Delete
  ''' take the job number first. Since the overloads differ only in how many String arguments they
  ''' take, Visual Basic picks one by argument count alone, and a caller who leaves out a middle
  ''' filter ends up passing the next value into the wrong parameter.
  ''' </summary>
  Public Interface IRejectionMessage
    Inherits IBaseInterface

    '*** FOR LOAD ROUTINES ***
    Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

    '*** FOR LOAD ROUTINES #1 ***
    Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structRejectionMessage

    ''' <summary>
    ''' Narrows the three-key Load by strMessageType, so a job, CR and user holding rejection
    ''' messages of several types can return the row of one chosen type.
    ''' </summary>
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal strMessageType As String _
                              ) As Structures.structRejectionMessage

    ''' <summary>
    ''' Adds strDocumentStatus after the message type; all five arguments are Strings, so the
    ''' position of each one decides which filter it is applied as.
    ''' </summary>
    Overloads Function Load( _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal strMessageType As String, _
                            ByVal strDocumentStatus As String _
                             ) As Structures.structRejectionMessage

    '*** FOR LOAD RECORDS ROUTINES #1 ***
    Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

    ''' <summary>
    ''' The fourth String here is the message status. A caller who wants to filter by document
    ''' status alone cannot use this form, since four String arguments always resolve to it and the
    ''' value would be read as a message status.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

    ''' <summary>
    ''' Takes document status and then message status; with five String arguments this form is
    ''' chosen, and swapping the last two still compiles but filters each field by the other's
    ''' value.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String) As DataSet

    ''' <summary>
    ''' Filters by document status and a date range given From first and To second, which is the
    ''' opposite order to the date pair in ISubmittedDeclaration.LoadProxy; mixing the two up
    ''' compiles and quietly changes the range.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet

    '*** FOR SAVE ROUTINES ***
    'FOR SAVE ROUTINES #1
    Overloads Sub Save(ByVal sRejectionMessage As Structures.structRejectionMessage)

    '*** FOR UPDATE ROUTINES ***
    'FOR UPDATE ROUTINES #1
    Overloads Sub Update(ByVal sRejectionMessage As Structures.structRejectionMessage, _
                       ByRef strJobNumber As String, _
                       ByRef strCRNumber As String, _
                       ByRef strUserID As String)

    ''' <summary>
    ''' Adds strMessageType ByRef to the keys that identify the row to update, so a key can hold
    ''' several rejection messages of different types and only the given type is addressed; as a
    ''' ByRef argument, the caller's variable can also receive a value written back by the
    ''' implementation.
    ''' </summary>
    Overloads Sub Update(ByVal sRejectionMessage As Structures.structRejectionMessage, _
                   ByRef strJobNumber As String, _
                   ByRef strCRNumber As String, _
                   ByRef strUserID As String, _
                    ByRef strMessageType As String)
    '*** FOR DELETE ROUTINES ***
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String)

    ''' <summary>
    ''' Removes only the rejection message of the given strMessageType for the job, CR and user,
    ''' whereas the three-key Delete takes no message type and so is not limited to one type.
    ''' </summary>
    Overloads Sub Delete( _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strMessageType As String)

  End Interface
End Class
