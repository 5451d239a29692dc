#Region "Imports"

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SoldeLia.commun

#End Region

Partial Public Module BaseDeDonnees

#Region "Properties"

    ''' <summary>
    ''' Being a Module, BaseDeDonnees keeps one copy of each member for the whole process, so every
    ''' screen reads and writes the same connections, transaction holders, counters and times.
    ''' Nothing here takes a lock, so use from more than one thread needs its own coordination.
    ''' </summary>
    Public Property objConnBPCPVille() As OleDbConnection
        Get
            ' The getter hands back the shared instance itself. Closing it, or starting a
            ' transaction on it, through one caller changes what every other caller sees on its
            ' next read.
            Return _objConnBPCPVille
        End Get
        Set(ByVal value As OleDbConnection)
            ' Only the reference is replaced here. The connection held before is neither closed
            ' nor disposed, so whoever swaps in a new one has to close the old one first, or it
            ' stays open with nothing left pointing at it.
            _objConnBPCPVille = value
        End Set
    End Property
    ''' <summary>
    ''' These properties are linked to each other by name only. Nothing here ties objConnPAYSDEVISE
    ''' to transPAYSDEVISE, intNbTransPAYSDEVISE or dtConnPAYSDEVISE, so keeping each group of four
    ''' consistent is the job of whatever code sets them.
    ''' </summary>
    Public Property objConnPAYSDEVISE() As OleDbConnection
        Get
            ' Another screen may close or replace this connection between two reads. A caller
            ' about to run a command should check State on the object it just got, rather than
            ' assume that a connection it saw open earlier is still open.
            Return _objConnPAYSDEVISE
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnPAYSDEVISE = value
        End Set
    End Property
    ''' <summary>
    ''' An OleDbConnection does not allow parallel transactions. Calling BeginTransaction on the
    ''' object returned here while one is still pending on it throws InvalidOperationException,
    ''' whichever screen started the first transaction.
    ''' </summary>
    Public Property objConnBPBQUEINT() As OleDbConnection
        Get
            Return _objConnBPBQUEINT
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnBPBQUEINT = value
        End Set
    End Property
    ''' <summary>
    ''' Wrapping the value read here in a Using block disposes the shared connection when the block
    ''' ends. That closes it for every other reader while this property still points at it.
    ''' </summary>
    Public Property objConnSWIFT_BICPlusIBAN() As OleDbConnection
        Get
            Return _objConnSWIFT_BICPlusIBAN
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSWIFT_BICPlusIBAN = value
        End Set
    End Property
    ''' <summary>
    ''' OleDbDataAdapter.Fill opens a connection it is given in the Closed state and closes it again
    ''' afterwards, but it leaves an already open one open. A fill through this property therefore
    ''' leaves its state as it found it.
    ''' </summary>
    Public Property objConnBPBICSEPA() As OleDbConnection
        Get
            Return _objConnBPBICSEPA
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnBPBICSEPA = value
        End Set
    End Property
    ''' <summary>
    ''' If the same OleDbConnection object is assigned to two of these properties, both names share
    ''' one open state and one pending transaction. Closing it through either name affects both.
    ''' </summary>
    Public Property objConnREFBIP() As OleDbConnection
        Get
            Return _objConnREFBIP
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnREFBIP = value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts Nothing. Every later read then returns Nothing, and any member call on
    ''' that result throws NullReferenceException until a connection is assigned again.
    ''' </summary>
    Public Property objConnCOFACERATING() As OleDbConnection
        Get
            Return _objConnCOFACERATING
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnCOFACERATING = value
        End Set
    End Property

    ''' <summary>
    ''' ConnectionString on the returned object can only be changed while the connection is closed.
    ''' On an open connection the OleDb provider throws InvalidOperationException, so changing the
    ''' target means closing it first, which affects every screen using it.
    ''' </summary>
    Public Property objConnRELEVELCR() As OleDbConnection
        Get
            Return _objConnRELEVELCR
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnRELEVELCR = value
        End Set
    End Property
    ''' <summary>
    ''' Closing a connection that has a pending transaction rolls that transaction back. If
    ''' transSEMAPHORE holds an uncommitted transaction started on this connection, closing the
    ''' connection through any caller discards that work.
    ''' </summary>
    Public Property objConnSEMAPHORE() As OleDbConnection
        Get
            Return _objConnSEMAPHORE
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSEMAPHORE = value
        End Set
    End Property

    Public Property objConnSCT() As OleDbConnection
        Get
            Return _objConnSCT
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSCT = value
        End Set
    End Property
    ''' <summary>
    ''' A command keeps the Connection it was given. Assigning a new connection here leaves commands
    ''' already built on the old one still pointing at the old object.
    ''' </summary>
    Public Property objConnSMR() As OleDbConnection
        Get
            Return _objConnSMR
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSMR = value
        End Set
    End Property
    Public Property objConnSDD() As OleDbConnection
        Get
            Return _objConnSDD
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSDD = value
        End Set
    End Property

    ''' <summary>
    ''' objConnSDD and objConnSDD_B2B are separate slots. Setting, opening or closing one does
    ''' nothing to the other, even though their names overlap.
    ''' </summary>
    Public Property objConnSDD_B2B() As OleDbConnection
        Get
            Return _objConnSDD_B2B
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnSDD_B2B = value
        End Set
    End Property
    Public Property objConnLOG() As OleDbConnection
        Get
            Return _objConnLOG
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnLOG = value
        End Set
    End Property
    Public Property objConnZALVINIA() As OleDbConnection
        Get
            Return _objConnZALVINIA
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnZALVINIA = value
        End Set
    End Property
    Public Property objConnCUSTOM() As OleDbConnection
        Get
            Return _objConnCUSTOM
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnCUSTOM = value
        End Set
    End Property
    Public Property objConnMANDATS() As OleDbConnection
        Get
            Return _objConnMANDATS
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnMANDATS = value
        End Set
    End Property

    Public Property objConnPJ_SMR() As OleDbConnection
        Get
            Return _objConnPJ_SMR
        End Get
        Set(ByVal value As OleDbConnection)
            _objConnPJ_SMR = value
        End Set
    End Property

    ''' <summary>
    ''' The transaction holders are typed Object, so calls on them are late bound and a wrong stored
    ''' type only fails at run time. Every caller that casts one to a concrete type has to agree on
    ''' what is put here.
    ''' </summary>
    Public Property transPORT() As Object
        Get
            ' A transaction that has been committed or rolled back is finished, and calling Commit
            ' or Rollback on it again throws InvalidOperationException. The getter still returns
            ' it afterwards, so the holder alone does not show whether the work is still pending.
            Return _transPORT
        End Get
        Set(ByVal value As Object)
            ' Any object, including Nothing, is accepted, with no check that it was started on the
            ' matching connection property.
            _transPORT = value
        End Set
    End Property


    ''' <summary>
    ''' While a transaction is pending on an OleDbConnection, every command run on that connection
    ''' must have its Transaction property set to that transaction object. Otherwise ExecuteNonQuery
    ''' and the other Execute methods throw InvalidOperationException.
    ''' </summary>
    Public Property transVIR() As Object
        Get
            Return _transVIR
        End Get
        Set(ByVal value As Object)
            _transVIR = value
        End Set
    End Property

    ''' <summary>
    ''' The module imports both OleDb and SqlClient, and this holder accepts either kind of
    ''' transaction. Handing a SqlTransaction read from here to OleDbCommand.Transaction fails only
    ''' when that line runs, with InvalidCastException.
    ''' </summary>
    Public Property transVIRINT() As Object
        Get
            Return _transVIRINT
        End Get
        Set(ByVal value As Object)
            _transVIRINT = value
        End Set
    End Property

    ''' <summary>
    ''' A late-bound call such as transPREL.Commit() compiles only in files with Option Strict Off.
    ''' With Option Strict On, the caller must first DirectCast the value to the transaction type it
    ''' expects.
    ''' </summary>
    Public Property transPREL() As Object
        Get
            Return _transPREL
        End Get
        Set(ByVal value As Object)
            _transPREL = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the holder to Nothing neither commits nor rolls back what it held. The transaction
    ''' stays pending on its connection until someone ends it or the connection is closed.
    ''' </summary>
    Public Property transREL() As Object
        Get
            Return _transREL
        End Get
        Set(ByVal value As Object)
            _transREL = value
        End Set
    End Property

    ''' <summary>
    ''' Testing the holder with Is Nothing compares references directly and needs no late binding,
    ''' unlike calling a member on the Object.
    ''' </summary>
    Public Property transTRANS() As Object
        Get
            Return _transTRANS
        End Get
        Set(ByVal value As Object)
            _transTRANS = value
        End Set
    End Property

    Public Property transSOC() As Object
        Get
            Return _transSOC
        End Get
        Set(ByVal value As Object)
            _transSOC = value
        End Set
    End Property

    Public Property transCONNEXION() As Object
        Get
            Return _transCONNEXION
        End Get
        Set(ByVal value As Object)
            _transCONNEXION = value
        End Set
    End Property
    Public Property transBPEURO() As Object
        Get
            Return _transBPEURO
        End Get
        Set(ByVal value As Object)
            _transBPEURO = value
        End Set
    End Property
    Public Property transBPBQUEAG() As Object
        Get
            Return _transBPBQUEAG
        End Get
        Set(ByVal value As Object)
            _transBPBQUEAG = value
        End Set
    End Property
    ''' <summary>
    ''' A transaction stays bound to the connection that started it. If objConnBPCPVille is replaced
    ''' while this holder keeps a transaction, the holder still refers to the old connection, and
    ''' commands on the new connection cannot use it.
    ''' </summary>
    Public Property transBPCPVille() As Object
        Get
            Return _transBPCPVille
        End Get
        Set(ByVal value As Object)
            _transBPCPVille = value
        End Set
    End Property

    ''' <summary>
    ''' Disposing a pending transaction read from here rolls it back. A Using block around it
    ''' therefore undoes the work unless Commit is called inside the block.
    ''' </summary>
    Public Property transPAYSDEVISE() As Object
        Get
            Return _transPAYSDEVISE
        End Get
        Set(ByVal value As Object)
            _transPAYSDEVISE = value
        End Set
    End Property

    Public Property transBPBQUEINT() As Object
        Get
            Return _transBPBQUEINT
        End Get
        Set(ByVal value As Object)
            _transBPBQUEINT = value
        End Set
    End Property

    Public Property transSWIFT_BICPlusIBAN() As Object
        Get
            Return _transSWIFT_BICPlusIBAN
        End Get
        Set(ByVal value As Object)
            _transSWIFT_BICPlusIBAN = value
        End Set
    End Property

    Public Property transBPBICSEPA() As Object
        Get
            Return _transBPBICSEPA
        End Get
        Set(ByVal value As Object)
            _transBPBICSEPA = value
        End Set
    End Property

    Public Property transREFBIP() As Object
        Get
            Return _transREFBIP
        End Get
        Set(ByVal value As Object)
            _transREFBIP = value
        End Set
    End Property

    Public Property transCOFACERATING() As Object
        Get
            Return _transCOFACERATING
        End Get
        Set(ByVal value As Object)
            _transCOFACERATING = value
        End Set
    End Property

    Public Property transRELEVELCR() As Object
        Get
            Return _transRELEVELCR
        End Get
        Set(ByVal value As Object)
            _transRELEVELCR = value
        End Set
    End Property

    Public Property transSEMAPHORE() As Object
        Get
            Return _transSEMAPHORE
        End Get
        Set(ByVal value As Object)
            _transSEMAPHORE = value
        End Set
    End Property

    Public Property transSCT() As Object
        Get
            Return _transSCT
        End Get
        Set(ByVal value As Object)
            _transSCT = value
        End Set
    End Property

    Public Property transSMR() As Object
        Get
            Return _transSMR
        End Get
        Set(ByVal value As Object)
            _transSMR = value
        End Set
    End Property

    Public Property transSDD() As Object
        Get
            Return _transSDD
        End Get
        Set(ByVal value As Object)
            _transSDD = value
        End Set
    End Property
    Public Property transLOG() As Object
        Get
            Return _transLOG
        End Get
        Set(ByVal value As Object)
            _transLOG = value
        End Set
    End Property

    Public Property transZALVINIA() As Object
        Get
            Return _transZALVINIA
        End Get
        Set(ByVal value As Object)
            _transZALVINIA = value
        End Set
    End Property

    Public Property transCUSTOM() As Object
        Get
            Return _transCUSTOM
        End Get
        Set(ByVal value As Object)
            _transCUSTOM = value
        End Set
    End Property

    Public Property transMANDATS() As Object
        Get
            Return _transMANDATS
        End Get
        Set(ByVal value As Object)
            _transMANDATS = value
        End Set
    End Property

    Public Property transPJ_SMR() As Object
        Get
            Return _transPJ_SMR
        End Get
        Set(ByVal value As Object)
            _transPJ_SMR = value
        End Set
    End Property


    Public Property transSDD_B2B() As Object
        Get
            Return _transSDD_B2B
        End Get
        Set(ByVal value As Object)
            _transSDD_B2B = value
        End Set
    End Property

    ''' <summary>
    ''' The counters are plain Integer properties with no guard. Increments, decrements and resets
    ''' are left to callers, and nothing stops a negative value. Under the default Visual Basic
    ''' overflow checking, going past 2,147,483,647 raises OverflowException.
    ''' </summary>
    Public Property intNbTransPORT() As Integer
        Get
            Return _intNbTransPORT
        End Get
        Set(ByVal value As Integer)
            ' Setting the counter leaves transPORT untouched, and the reverse is also true. The
            ' count and the transaction object stay in step only if callers update both together.
            _intNbTransPORT = value
        End Set
    End Property

    ''' <summary>
    ''' intNbTransVIR += 1 runs the getter and then the setter with the sum, as two separate steps.
    ''' If two threads both read 3, both write 4, and one increment is lost.
    ''' </summary>
    Public Property intNbTransVIR() As Integer
        Get
            Return _intNbTransVIR
        End Get
        Set(ByVal value As Integer)
            _intNbTransVIR = value
        End Set
    End Property


    ''' <summary>
    ''' Passing this property ByRef makes Visual Basic copy its value into a temporary and write it
    ''' back when the call returns. Any change made through the property during that call is
    ''' overwritten by the write-back.
    ''' </summary>
    Public Property intNbTransVIRINT() As Integer
        Get
            Return _intNbTransVIRINT
        End Get
        Set(ByVal value As Integer)
            _intNbTransVIRINT = value
        End Set
    End Property

    ''' <summary>
    ''' Because of that copy-in, copy-out rule, Interlocked.Increment(intNbTransPREL) compiles but
    ''' is not atomic. It increments the temporary, and the result is copied back by an ordinary
    ''' set.
    ''' </summary>
    Public Property intNbTransPREL() As Integer
        Get
            Return _intNbTransPREL
        End Get
        Set(ByVal value As Integer)
            _intNbTransPREL = value
        End Set
    End Property

    ''' <summary>
    ''' Each counter is a separate value. Adjusting intNbTransREL has no effect on intNbTransTRANS
    ''' or any other counter, even when callers treat them as related.
    ''' </summary>
    Public Property intNbTransREL() As Integer
        Get
            Return _intNbTransREL
        End Get
        Set(ByVal value As Integer)
            _intNbTransREL = value
        End Set
    End Property

    Public Property intNbTransTRANS() As Integer
        Get
            Return _intNbTransTRANS
        End Get
        Set(ByVal value As Integer)
            _intNbTransTRANS = value
        End Set
    End Property
    Public Property intNbTransSOC() As Integer
        Get
            Return _intNbTransSOC
        End Get
        Set(ByVal value As Integer)
            _intNbTransSOC = value
        End Set
    End Property
    Public Property intNbTransCONNEXION() As Integer
        Get
            Return _intNbTransCONNEXION
        End Get
        Set(ByVal value As Integer)
            _intNbTransCONNEXION = value
        End Set
    End Property
    Public Property intNbTransBPEURO() As Integer
        Get
            Return _intNbTransBPEURO
        End Get
        Set(ByVal value As Integer)
            _intNbTransBPEURO = value
        End Set
    End Property
    Public Property intNbTransBPBQUEAG() As Integer
        Get
            Return _intNbTransBPBQUEAG
        End Get
        Set(ByVal value As Integer)
            _intNbTransBPBQUEAG = value
        End Set
    End Property
    Public Property intNbTransBPCPVille() As Integer
        Get
            Return _intNbTransBPCPVille
        End Get
        Set(ByVal value As Integer)
            _intNbTransBPCPVille = value
        End Set
    End Property

    Public Property intNbTransPAYSDEVISE() As Integer
        Get
            Return _intNbTransPAYSDEVISE
        End Get
        Set(ByVal value As Integer)
            _intNbTransPAYSDEVISE = value
        End Set
    End Property

    Public Property intNbTransBPBQUEINT() As Integer
        Get
            Return _intNbTransBPBQUEINT
        End Get
        Set(ByVal value As Integer)
            _intNbTransBPBQUEINT = value
        End Set
    End Property

    Public Property intNbTransSWIFT_BICPlusIBAN() As Integer
        Get
            Return _intNbTransSWIFT_BICPlusIBAN
        End Get
        Set(ByVal value As Integer)
            _intNbTransSWIFT_BICPlusIBAN = value
        End Set
    End Property

    Public Property intNbTransBPBICSEPA() As Integer
        Get
            Return _intNbTransBPBICSEPA
        End Get
        Set(ByVal value As Integer)
            _intNbTransBPBICSEPA = value
        End Set
    End Property

    Public Property intNbTransREFBIP() As Integer
        Get
            Return _intNbTransREFBIP
        End Get
        Set(ByVal value As Integer)
            _intNbTransREFBIP = value
        End Set
    End Property

    Public Property intNbTransCOFACERATING() As Integer
        Get
            Return _intNbTransCOFACERATING
        End Get
        Set(ByVal value As Integer)
            _intNbTransCOFACERATING = value
        End Set
    End Property


    Public Property intNbTransRELEVELCR() As Integer
        Get
            Return _intNbTransRELEVELCR
        End Get
        Set(ByVal value As Integer)
            _intNbTransRELEVELCR = value
        End Set
    End Property

    Public Property intNbTransSEMAPHORE() As Integer
        Get
            Return _intNbTransSEMAPHORE
        End Get
        Set(ByVal value As Integer)
            _intNbTransSEMAPHORE = value
        End Set
    End Property

    Public Property intNbTransSCT() As Integer
        Get
            Return _intNbTransSCT
        End Get
        Set(ByVal value As Integer)
            _intNbTransSCT = value
        End Set
    End Property

    Public Property intNbTransSMR() As Integer
        Get
            Return _intNbTransSMR
        End Get
        Set(ByVal value As Integer)
            _intNbTransSMR = value
        End Set
    End Property
    Public Property intNbTransSDD() As Integer
        Get
            Return _intNbTransSDD
        End Get
        Set(ByVal value As Integer)
            _intNbTransSDD = value
        End Set
    End Property
    Public Property intNbTransSDD_B2B() As Integer
        Get
            Return _intNbTransSDD_B2B
        End Get
        Set(ByVal value As Integer)
            _intNbTransSDD_B2B = value
        End Set
    End Property
    Public Property intNbTransLOG() As Integer
        Get
            Return _intNbTransLOG
        End Get
        Set(ByVal value As Integer)
            _intNbTransLOG = value
        End Set
    End Property

    Public Property intNbTransZALVINIA() As Integer
        Get
            Return _intNbTransZALVINIA
        End Get
        Set(ByVal value As Integer)
            _intNbTransZALVINIA = value
        End Set
    End Property

    Public Property intNbTransCUSTOM() As Integer
        Get
            Return _intNbTransCUSTOM
        End Get
        Set(ByVal value As Integer)
            _intNbTransCUSTOM = value
        End Set
    End Property

    Public Property intNbTransMANDATS() As Integer
        Get
            Return _intNbTransMANDATS
        End Get
        Set(ByVal value As Integer)
            _intNbTransMANDATS = value
        End Set
    End Property

    Public Property intNbTransPJ_SMR() As Integer
        Get
            Return _intNbTransPJ_SMR
        End Get
        Set(ByVal value As Integer)
            _intNbTransPJ_SMR = value
        End Set
    End Property


    ''' <summary>
    ''' DateTime is a value type, so assigning Nothing stores DateTime.MinValue rather than an empty
    ''' value. Code that asks whether a time was recorded has to compare against DateTime.MinValue,
    ''' not test for Nothing.
    ''' </summary>
    Public Property dtConnPORT() As DateTime
        Get
            Return _dtConnPORT
        End Get
        Set(ByVal value As DateTime)
            _dtConnPORT = value
        End Set
    End Property

    ''' <summary>
    ''' Elapsed time comes from subtraction: a time stored at 10:00 and read at 10:25 gives Now -
    ''' dtConnVIR = 00:25:00. If DateTime.MinValue is stored instead, the same subtraction yields a
    ''' span of hundreds of thousands of days.
    ''' </summary>
    Public Property dtConnVIR() As DateTime
        Get
            Return _dtConnVIR
        End Get
        Set(ByVal value As DateTime)
            _dtConnVIR = value
        End Set
    End Property


    ''' <summary>
    ''' TimeSpan.Minutes is only the minutes part of a span. For 1:05:00, Minutes is 5 while
    ''' TotalMinutes is 65, so elapsed-time checks on these values need the Total properties.
    ''' </summary>
    Public Property dtConnVIRINT() As DateTime
        Get
            Return _dtConnVIRINT
        End Get
        Set(ByVal value As DateTime)
            _dtConnVIRINT = value
        End Set
    End Property

    ''' <summary>
    ''' DateTime subtraction ignores Kind. If one side comes from Now and the other from UtcNow, in
    ''' a time zone one hour ahead of UTC, a span that is really zero reads as one hour.
    ''' </summary>
    Public Property dtConnPREL() As DateTime
        Get
            Return _dtConnPREL
        End Get
        Set(ByVal value As DateTime)
            _dtConnPREL = value
        End Set
    End Property
    ''' <summary>
    ''' Values taken from Now are local wall-clock times. A span measured across a daylight-saving
    ''' change is off by the hour the clocks moved.
    ''' </summary>
    Public Property dtConnREL() As DateTime
        Get
            Return _dtConnREL
        End Get
        Set(ByVal value As DateTime)
            _dtConnREL = value
        End Set
    End Property
    ''' <summary>
    ''' Comparisons such as dtConnTRANS &lt; dtConnSOC use the stored ticks, so a stored
    ''' DateTime.MinValue sorts before every recorded time.
    ''' </summary>
    Public Property dtConnTRANS() As DateTime
        Get
            Return _dtConnTRANS
        End Get
        Set(ByVal value As DateTime)
            _dtConnTRANS = value
        End Set
    End Property
    Public Property dtConnSOC() As DateTime
        Get
            Return _dtConnSOC
        End Get
        Set(ByVal value As DateTime)
            _dtConnSOC = value
        End Set
    End Property
    Public Property dtConnCONNEXION() As DateTime
        Get
            Return _dtConnCONNEXION
        End Get
        Set(ByVal value As DateTime)
            _dtConnCONNEXION = value
        End Set
    End Property
    Public Property dtConnBPEURO() As DateTime
        Get
            Return _dtConnBPEURO
        End Get
        Set(ByVal value As DateTime)
            _dtConnBPEURO = value
        End Set
    End Property
    Public Property dtConnBPBQUEAG() As DateTime
        Get
            Return _dtConnBPBQUEAG
        End Get
        Set(ByVal value As DateTime)
            _dtConnBPBQUEAG = value
        End Set
    End Property
    Public Property dtConnBPCPVille() As DateTime
        Get
            Return _dtConnBPCPVille
        End Get
        Set(ByVal value As DateTime)
            _dtConnBPCPVille = value
        End Set
    End Property
    Public Property dtConnPAYSDEVISE() As DateTime
        Get
            Return _dtConnPAYSDEVISE
        End Get
        Set(ByVal value As DateTime)
            _dtConnPAYSDEVISE = value
        End Set
    End Property
    Public Property dtConnBPBQUEINT() As DateTime
        Get
            Return _dtConnBPBQUEINT
        End Get
        Set(ByVal value As DateTime)
            _dtConnBPBQUEINT = value
        End Set
    End Property
    Public Property dtConnSWIFT_BICPlusIBAN() As DateTime
        Get
            Return _dtConnSWIFT_BICPlusIBAN
        End Get
        Set(ByVal value As DateTime)
            _dtConnSWIFT_BICPlusIBAN = value
        End Set
    End Property
    Public Property dtConnBPBICSEPA() As DateTime
        Get
            Return _dtConnBPBICSEPA
        End Get
        Set(ByVal value As DateTime)
            _dtConnBPBICSEPA = value
        End Set
    End Property
    Public Property dtConnREFBIP() As DateTime
        Get
            Return _dtConnREFBIP
        End Get
        Set(ByVal value As DateTime)
            _dtConnREFBIP = value
        End Set
    End Property
    Public Property dtConnCOFACERATING() As DateTime
        Get
            Return _dtConnCOFACERATING
        End Get
        Set(ByVal value As DateTime)
            _dtConnCOFACERATING = value
        End Set
    End Property


    Public Property dtConnRELEVELCR() As DateTime
        Get
            Return _dtConnRELEVELCR
        End Get
        Set(ByVal value As DateTime)
            _dtConnRELEVELCR = value
        End Set
    End Property

    Public Property dtConnSEMAPHORE() As DateTime
        Get
            Return _dtConnSEMAPHORE
        End Get
        Set(ByVal value As DateTime)
            _dtConnSEMAPHORE = value
        End Set
    End Property


    Public Property dtConnSCT() As DateTime
        Get
            Return _dtConnSCT
        End Get
        Set(ByVal value As DateTime)
            _dtConnSCT = value
        End Set
    End Property
    Public Property dtConnSMR() As DateTime
        Get
            Return _dtConnSMR
        End Get
        Set(ByVal value As DateTime)
            _dtConnSMR = value
        End Set
    End Property
    Public Property dtConnSDD() As DateTime
        Get
            Return _dtConnSDD
        End Get
        Set(ByVal value As DateTime)
            _dtConnSDD = value
        End Set
    End Property
    Public Property dtConnSDD_B2B() As DateTime
        Get
            Return _dtConnSDD_B2B
        End Get
        Set(ByVal value As DateTime)
            _dtConnSDD_B2B = value
        End Set
    End Property

    Public Property dtConnLOG() As DateTime
        Get
            Return _dtConnLOG
        End Get
        Set(ByVal value As DateTime)
            _dtConnLOG = value
        End Set
    End Property

    Public Property dtConnZALVINIA() As DateTime
        Get
            Return _dtConnZALVINIA
        End Get
        Set(ByVal value As DateTime)
            _dtConnZALVINIA = value
        End Set
    End Property

    Public Property dtConnCUSTOM() As DateTime
        Get
            Return _dtConnCUSTOM
        End Get
        Set(ByVal value As DateTime)
            _dtConnCUSTOM = value
        End Set
    End Property

    ''' <summary>
    ''' Each time property is independent. Assigning one leaves the connection and counter with the
    ''' same suffix unchanged, and assigning a connection does not record a time here.
    ''' </summary>
    Public Property dtConnMANDATS() As DateTime
        Get
            Return _dtConnMANDATS
        End Get
        Set(ByVal value As DateTime)
            _dtConnMANDATS = value
        End Set
    End Property

    ''' <summary>
    ''' There is one flag for the whole process, so a change takes effect for every later read from
    ''' any screen. Screens that already read the old value are not told.
    ''' </summary>
    Public Property gblnOnlyFR() As Boolean
        Get
            ' Boolean is a value type, so assigning Nothing stores False. A reader cannot tell a
            ' flag that was never set from one set to False.
            Return _gblnOnlyFR
        End Get
        Set(ByVal value As Boolean)
            _gblnOnlyFR = value
        End Set
    End Property


    ''' <summary>
    ''' The views are shared objects, so a Sort or RowFilter set by one screen becomes what every
    ''' other screen using the same view sees. A screen that needs its own order or filter needs its
    ''' own DataView over the same table.
    ''' </summary>
    Public Property DataView_300_BANQUE() As DataView
        Get
            ' The getter returns the view itself, not a copy, and a DataView follows later edits
            ' to the table under it.
            Return _DataView_300_BANQUE
        End Get
        Set(ByVal value As DataView)
            ' Assigning a new view does not rebind controls already bound to the previous one.
            ' They keep showing the old view until they are bound again.
            _DataView_300_BANQUE = value
        End Set
    End Property

    ''' <summary>
    ''' DataView.Find and FindRows search on the columns named in Sort. If another screen changes
    ''' the Sort of DataView_300_AGENCE, a later Find from a different screen looks up a different
    ''' key.
    ''' </summary>
    Public Property DataView_300_AGENCE() As DataView
        Get
            Return _DataView_300_AGENCE
        End Get
        Set(ByVal value As DataView)
            _DataView_300_AGENCE = value
        End Set
    End Property

    ''' <summary>
    ''' Row positions in a view follow its current Sort and RowFilter. With Sort "X ASC", the row
    ''' with the smallest X is at index 0; after another screen sets "X DESC", the same index holds
    ''' the largest, so positions should not be kept between reads.
    ''' </summary>
    Public Property DataView_1000_BANQUE() As DataView
        Get
            Return _DataView_1000_BANQUE
        End Get
        Set(ByVal value As DataView)
            _DataView_1000_BANQUE = value
        End Set
    End Property

    ''' <summary>
    ''' Setting RowFilter on this view changes Count and which rows can be reached by index. Bound
    ''' controls refresh through ListChanged, but code that saved Count earlier keeps the old
    ''' number.
    ''' </summary>
    Public Property DataView_1000_LISTE_BIC_SEPA() As DataView
        Get
            Return _DataView_1000_LISTE_BIC_SEPA
        End Get
        Set(ByVal value As DataView)
            _DataView_1000_LISTE_BIC_SEPA = value
        End Set
    End Property

    Public Property DataView_1100_LISTE_BIC_SEPA() As DataView
        Get
            Return _DataView_1100_LISTE_BIC_SEPA
        End Get
        Set(ByVal value As DataView)
            _DataView_1100_LISTE_BIC_SEPA = value
        End Set
    End Property


    ''' <summary>
    ''' The Table property of the returned view gives the table beneath it. Edits made through that
    ''' table, or through a DataRowView, show up in this view and in any other view over the same
    ''' table.
    ''' </summary>
    Public Property DataView_1400_REFBIP() As DataView
        Get
            Return _DataView_1400_REFBIP
        End Get
        Set(ByVal value As DataView)
            _DataView_1400_REFBIP = value
        End Set
    End Property

    Public Property DataView_1000_TAILLE_CODE_BANQUE() As DataView
        Get
            Return _DataView_1000_TAILLE_CODE_BANQUE
        End Get
        Set(ByVal value As DataView)
            _DataView_1000_TAILLE_CODE_BANQUE = value
        End Set
    End Property


    ''' <summary>
    ''' After Nothing is assigned, the getter returns Nothing, and reading Count or Sort from that
    ''' result throws NullReferenceException.
    ''' </summary>
    Public Property DataView_SOC() As DataView
        Get
            Return _DataView_SOC
        End Get
        Set(ByVal value As DataView)
            _DataView_SOC = value
        End Set
    End Property

    Public Property DataView_SOC_DOMICILIATION() As DataView
        Get
            Return _DataView_SOC_DOMICILIATION
        End Get
        Set(ByVal value As DataView)
            _DataView_SOC_DOMICILIATION = value
        End Set
    End Property

    Public Property DataView_SOC_NO_EMETTEUR() As DataView
        Get
            Return _DataView_SOC_NO_EMETTEUR
        End Get
        Set(ByVal value As DataView)
            _DataView_SOC_NO_EMETTEUR = value
        End Set
    End Property

    ''' <summary>
    ''' A new DataView built from view.Table copies none of this view's Sort, RowFilter or
    ''' RowStateFilter. A screen that wants a private view with the same order and filter must set
    ''' them itself.
    ''' </summary>
    Public Property DataView_VIR_SOCIETE_BENEFICAIRE() As DataView
        Get
            Return _DataView_VIR_SOCIETE_BENEFICAIRE
        End Get
        Set(ByVal value As DataView)
            _DataView_VIR_SOCIETE_BENEFICAIRE = value
        End Set
    End Property

#End Region


End Module
