Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.alvedor_online.webservice.sms

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them, and
    ''' DesignerCategory("code") makes the designer open the type as code. Neither attribute changes
    ''' how the class behaves at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendTextSMSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the reply values by position and is the only state the getters share. Nothing in
        ''' this class writes to it after construction, so each getter reads whatever the array
        ''' holds at the moment of the call.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The array is kept as passed, not copied. It must be at least as long as the highest
        ''' index read below (4 in this type), or that getter throws IndexOutOfRangeException.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores the error, the cancelled flag and userState. Error,
            ' Cancelled and UserState come from the base class and do not run the check the
            ' getters below make, so a handler can read them first without a throw.
            MyBase.New(exception, cancelled, userState)
            ' The assignment follows MyBase.New because Visual Basic requires the base constructor
            ' call to be the first statement of a constructor.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                ' Every getter first calls RaiseExceptionIfNecessary, which throws if the call
                ' ended with an error or was cancelled. Handlers should check Error and Cancelled
                ' before reading any property in this file, or the read itself throws.
                Me.RaiseExceptionIfNecessary
                ' The index is the value's fixed position in the service reply: 0 holds the return
                ' value and the output values follow in order. Changing an index silently reads a
                ' different field, because every slot is typed Object and the cast is only checked
                ' at run time.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property getID() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' If the slot holds Nothing, CType gives Nothing for a String but False for a
                ' Boolean and 0 for an Integer. An absent value therefore cannot be told apart
                ' from a real False or zero.
                Return CType(Me.results(1),String)
            End Get
        End Property

        ''' <summary>
        ''' CType from Object converts at run time rather than only unboxing. A String "12" in this
        ''' slot becomes 12, "abc" throws InvalidCastException, and a boxed Long above
        ''' Integer.MaxValue throws OverflowException.
        ''' </summary>
        Public ReadOnly Property countMsg() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),Integer)
            End Get
        End Property

        ''' <summary>
        ''' This slot shares the conversions of countMsg. Index 3 is still in range for a
        ''' four-element array, so this read can succeed even when status at index 4 fails.
        ''' </summary>
        Public ReadOnly Property getLimit() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Integer)
            End Get
        End Property

        ''' <summary>
        ''' Index 4 is the last slot. With a four-element array, Result, getID, countMsg and
        ''' getLimit read normally and only this getter throws IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property status() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The layout matches SendTextSMSCompletedEventArgs slot for slot (Boolean, String, Integer,
    ''' Integer, String at 0 to 4). It is still a separate type: both derive only from
    ''' AsyncCompletedEventArgs, so one cannot be passed where the other is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendTextSMSMassenversandCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Needs at least five elements, because status below reads index 4.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend limits construction to code in the same assembly. Other callers only receive
        ''' finished instances, for example through the matching handler delegate.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Converting Object to Boolean accepts more than a boxed Boolean. The String "True" gives
        ''' True, a nonzero number such as 1 gives True, 0 gives False, and a String such as "yes"
        ''' throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property getID() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

        ''' <summary>
        ''' Integer conversion rounds fractional values to the nearest even number. A boxed Double
        ''' 2.5 gives 2 and 3.5 gives 4, so a fractional count is changed without any error.
        ''' </summary>
        Public ReadOnly Property countMsg() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),Integer)
            End Get
        End Property

        Public ReadOnly Property getLimit() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Integer)
            End Get
        End Property

        ''' <summary>
        ''' This getter reads the last slot of the five. A shorter array makes only this getter
        ''' throw, while the earlier getters of the same instance still return values.
        ''' </summary>
        Public ReadOnly Property status() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Only two slots are read (an Integer at 0 and a String at 1), so the array needs at least two
    ''' elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getKontingentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The array is stored as passed, so its length and contents are fixed by the caller.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Unlike most types here, Result is the quota value itself, an Integer, not a success
        ''' flag.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A slot holding Nothing converts to 0 here. A handler cannot tell a reply of 0
                ' apart from a reply with no value in this slot.
                Return CType(Me.results(0),Integer)
            End Get
        End Property

        ''' <summary>
        ''' Message sits at index 1, directly after the Integer result, which is the same position
        ''' as in the other two-slot types of this file.
        ''' </summary>
        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same two-slot layout and the same types as getKontingentCompletedEventArgs. A handler
    ''' written for one can be copied to the other by changing only the args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getKontingentWebPortalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Integer result at index 0. The rounding and overflow rules described for countMsg apply
        ''' here as well.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Three slots are read (Boolean, Integer, String at 0 to 2), so the array needs at least three
    ''' elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckIfWebUserExistsFromWebPortalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Result is the Boolean at index 0, while Kontingent is a separate slot. A handler has to
        ''' read both to get the flag and the count.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        ''' <summary>
        ''' The quota sits at index 1 here, but at index 3 in the settings results, so the index
        ''' cannot be shared between the two types.
        ''' </summary>
        Public ReadOnly Property Kontingent() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property

        ''' <summary>
        ''' Message is at index 2 here, not index 1 as in the two-slot types, because Kontingent
        ''' occupies index 1. Copying a Message getter from another type without changing the index
        ''' would read the Integer slot and give its text form.
        ''' </summary>
        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Two slots: a Boolean at 0 and a String at 1. The same shape is used by the
    ''' setKontingentFromWebportal, addKontingentFromWebportal and both createSMSUser args types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class setKontingentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A reply holding Nothing in this slot gives False, which looks the same as a
                ' reply of False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same layout as setKontingentCompletedEventArgs, under its own type and delegate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class setKontingentFromWebportalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading this getter after a failed or cancelled call throws before the array is
                ' touched, so no index error can hide the original failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Another two-slot type, with a Boolean at 0 and a String at 1, read with the same conversions
    ''' as above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class addKontingentFromWebportalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Boolean conversion follows the rules described for Result in the mass-send args:
                ' "True" or a nonzero number gives True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Four slots are read (Boolean, String, Integer, Integer at 0 to 3), so the array needs at
    ''' least four elements. Message comes before the Integer values here, unlike in
    ''' CheckIfWebUserExistsFromWebPortalCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The success flag at index 0 is separate from the values at 1 to 3. Those values
                ' can still be read when it is False, as long as the call itself did not fail.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Message is at index 1 here, so code that takes indices from the three-slot user
                ' check type reads the wrong slot.
                Return CType(Me.results(1),String)
            End Get
        End Property

        ''' <summary>
        ''' ID is read as an Integer here, while getID in the send results is a String. Values from
        ''' the two cannot be compared without a conversion.
        ''' </summary>
        Public ReadOnly Property ID() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),Integer)
            End Get
        End Property

        Public ReadOnly Property Kontingent() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 3 is the highest index in this type. A three-element array throws here
                ' only, while the earlier getters still return values.
                Return CType(Me.results(3),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same four-slot layout and types as getSettingsCompletedEventArgs, so the same index rules
    ''' hold.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSettingsFromWebportalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

        Public ReadOnly Property ID() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' An Integer ID at index 2. A numeric String in the slot is converted, and a
                ' non-numeric one throws InvalidCastException.
                Return CType(Me.results(2),Integer)
            End Get
        End Property

        Public ReadOnly Property Kontingent() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in this slot gives 0, which cannot be told apart from a real value of 0.
                Return CType(Me.results(3),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Two slots: a Boolean result at 0 and a String message at 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class createSMSUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A handler that reads only Message still triggers the error check, so a failed
                ' call throws here or there, whichever getter is read first.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same two-slot layout as createSMSUserCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class createSMSUserFromWebportalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The Boolean conversion rules described above apply, so a String "False" in this
                ' slot gives False, not an exception.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The String at index 1 is exposed as statusMessageIntern rather than Message. Code that reads
    ''' Message across these types by name has to treat this one separately.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class reduceKontingentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Result is the Boolean at index 0, read with the same error check as the other
                ' getters.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property

        Public ReadOnly Property statusMessageIntern() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A slot holding Nothing gives Nothing here, not an empty string, so callers have
                ' to check for Nothing before using string members.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each delegate takes the event args type whose name it shares. A handler has to declare that
    ''' exact args type to be attached.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub CheckIfWebUserExistsFromWebPortalCompletedEventHandler(ByVal sender As Object, ByVal e As CheckIfWebUserExistsFromWebPortalCompletedEventArgs)

    ''' <summary>
    ''' The handlers are Subs, so a handler returns nothing to the raiser. sender is typed Object
    ''' and must be cast to reach the object that raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SendTextSMSCompletedEventHandler(ByVal sender As Object, ByVal e As SendTextSMSCompletedEventArgs)

    ''' <summary>
    ''' The args type carries the five-slot layout of the mass-send reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SendTextSMSMassenversandCompletedEventHandler(ByVal sender As Object, ByVal e As SendTextSMSMassenversandCompletedEventArgs)

    ''' <summary>
    ''' The args type carries a Boolean result and a String message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub addKontingentFromWebportalCompletedEventHandler(ByVal sender As Object, ByVal e As addKontingentFromWebportalCompletedEventArgs)

    ''' <summary>
    ''' The args type carries a Boolean result and a String message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub createSMSUserCompletedEventHandler(ByVal sender As Object, ByVal e As createSMSUserCompletedEventArgs)

    ''' <summary>
    ''' Same signature shape as createSMSUserCompletedEventHandler, but it is a distinct delegate
    ''' type, so one cannot be assigned to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub createSMSUserFromWebportalCompletedEventHandler(ByVal sender As Object, ByVal e As createSMSUserFromWebportalCompletedEventArgs)

    ''' <summary>
    ''' The args type exposes Result as an Integer, so a handler gets a count rather than a flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub getKontingentCompletedEventHandler(ByVal sender As Object, ByVal e As getKontingentCompletedEventArgs)

    ''' <summary>
    ''' The args type matches getKontingentCompletedEventArgs in layout, but the delegate only
    ''' accepts the WebPortal args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub getKontingentWebPortalCompletedEventHandler(ByVal sender As Object, ByVal e As getKontingentWebPortalCompletedEventArgs)

    ''' <summary>
    ''' The args type exposes four values: Result, Message, ID and Kontingent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub getSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As getSettingsCompletedEventArgs)

    ''' <summary>
    ''' The args type has the same four values as the getSettings args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub getSettingsFromWebportalCompletedEventHandler(ByVal sender As Object, ByVal e As getSettingsFromWebportalCompletedEventArgs)

    ''' <summary>
    ''' The handler reads the message through statusMessageIntern, not Message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub reduceKontingentCompletedEventHandler(ByVal sender As Object, ByVal e As reduceKontingentCompletedEventArgs)

    ''' <summary>
    ''' The args type carries a Boolean result and a String message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub setKontingentCompletedEventHandler(ByVal sender As Object, ByVal e As setKontingentCompletedEventArgs)

    ''' <summary>
    ''' The handler receives the Boolean and String reply of the setKontingentFromWebportal call.
    ''' Reading either value first requires Error and Cancelled to be clear.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub setKontingentFromWebportalCompletedEventHandler(ByVal sender As Object, ByVal e As setKontingentFromWebportalCompletedEventArgs)

End Namespace
