' LINQ to SQL : le contexte de données du module fidélité et ses entités (mappage par attributs).

Public Class dcFidelDataContext
    Inherits System.Data.Linq.DataContext

    ''' <summary>
    ''' One mapping source is shared by every context. It reads the Table, Column and Association
    ''' attributes of the entity classes below, so renaming a table or column means changing those
    ''' attributes.
    ''' </summary>
    Private Shared ReadOnly mappingSource As New AttributeMappingSource

    ' La connexion vient du fournisseur configuré (DbProviderFactories).
    Public Sub New(ByVal connection As String)
        ' The connection argument goes to the configured connection manager, which builds the
        ' DbConnection. The DataContext opens it only when a query or SubmitChanges needs it, and
        ' closes it again if it opened it.
        MyBase.New(Syvoza.slConnect.defs.gDBConfigMgr.CreateConnection(connection), mappingSource)
    End Sub

    Public ReadOnly Property CarteFidels() As System.Data.Linq.Table(Of CarteFidel)
        Get
            ' Each table property calls GetTable for its entity type. A query built on it becomes
            ' SQL against the table named in that type's Table attribute and runs only when
            ' enumerated, so nothing is read here.
            Return GetTable(Of CarteFidel)()
        End Get
    End Property

    Public ReadOnly Property BonAchats() As System.Data.Linq.Table(Of BonAchat)
        Get
            ' Rows of dbo.BonAchat. InsertOnSubmit and DeleteOnSubmit on this table reach the
            ' database only at SubmitChanges.
            Return GetTable(Of BonAchat)()
        End Get
    End Property

    Public ReadOnly Property SMSModele() As System.Data.Linq.Table(Of SMSModele)
        Get
            ' Template rows, which SMSBatch rows point to through idModele.
            Return GetTable(Of SMSModele)()
        End Get
    End Property

    Public ReadOnly Property SMSBatch() As System.Data.Linq.Table(Of SMSBatch)
        Get
            ' Rows of dbo.SMSBatch. Each row's SMSModele association reads the template named by
            ' its idModele.
            Return GetTable(Of SMSBatch)()
        End Get
    End Property

    Public ReadOnly Property SMSBatchFidel() As System.Data.Linq.Table(Of SMSBatchFidel)
        Get
            ' Rows of dbo.SMSBatchFidel, each tying an IdBatch value to one card through
            ' idCarteFidel.
            Return GetTable(Of SMSBatchFidel)()
        End Get
    End Property
End Class

' Base des entités : les notifications de changement que LINQ to SQL et la liaison de données suivent.
Public MustInherit Class FidelEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' SetField raises this before a field changes, and the LINQ to SQL change tracker listens to
    ''' it on the entities it tracks.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    ''' <summary>
    ''' SetField raises this after the field changes, for data binding and other listeners.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every entity setter goes through here. CallerMemberName fills name with the calling
    ''' property's name, so setting nom on a card raises both events with "nom".
    ''' </summary>
    Protected Sub SetField(Of T)(ByRef field As T, ByVal value As T, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal name As String = Nothing)
        ' Assigning an equal value returns without raising any event, so the tracker is not told
        ' of a change. Object.Equals compares the boxed values, so two empty nullables or two
        ' equal strings count as equal.
        If Object.Equals(field, value) Then Return
        ' PropertyChanging must come before the assignment. On this event LINQ to SQL keeps a copy
        ' of the entity's original values, and SubmitChanges compares that copy with the current
        ' values to build the UPDATE and its concurrency check. Raised after the assignment, it
        ' would record the new value as the original.
        RaiseEvent PropertyChanging(Me, New System.ComponentModel.PropertyChangingEventArgs(name))
        field = value
        ' PropertyChanged comes after the assignment, so listeners that read the property see the
        ' new value.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub
End Class

''' <summary>
''' Loyalty card rows. Each Column names a Storage field, so LINQ to SQL reads and writes the
''' private fields directly when loading and saving, which raises no change events. Columns with no
''' UpdateCheck setting are all compared in the WHERE clause of an UPDATE, so if the row changed
''' elsewhere after loading, SubmitChanges reports a conflict.
''' </summary>
<Table(Name:="dbo.CarteFidel")>
Public Class CarteFidel
    Inherits FidelEntity

    Private _id As Integer
    ''' <summary>
    ''' A nullable Short maps the SmallInt column that allows NULL, and Nothing is saved as NULL.
    ''' </summary>
    Private _intitule As Short?
    Private _nom As String
    Private _prenom As String
    Private _tel As String
    Private _mobile As String
    Private _adr As String
    Private _adr2 As String
    Private _cp As String
    Private _ville As String
    Private _pays As String
    Private _email As String
    Private _observations As String
    Private _numInterne As String
    Private _idMag As Integer
    ''' <summary>
    ''' dateCreation must be set before an insert, because Date's default, year 1, is below the
    ''' range of the DateTime column.
    ''' </summary>
    Private _dateCreation As Date
    Private _dateModif As Date?
    Private _printOpt As Integer
    ''' <summary>
    ''' moisNaiss and anneeNaiss are separate nullable columns, so either one can be NULL on its
    ''' own.
    ''' </summary>
    Private _moisNaiss As Short?
    Private _anneeNaiss As Short?
    Private _txFixe As Decimal?
    Private _isOptOut As Boolean
    Private _isMailOptOut As Boolean
    Private _isWrongMobile As Boolean
    Private _dateModifOptOutMail As Date?
    Private _dateModifOptOutSMS As Date?
    Private _mailValidationStatus As String
    Private _mobileValidationStatus As String
    Private _nbrPassages As Integer
    Private _nbrArticles As Integer
    Private _totMontant As Decimal
    ''' <summary>
    ''' Holds the FournMag linked through idMag, and the context fills it when it loads a card.
    ''' </summary>
    Private _FournMag As System.Data.Linq.EntityRef(Of FournMag)

    ''' <summary>
    ''' Identity key. IsDbGenerated leaves id out of the INSERT, and AutoSync.OnInsert reads the new
    ''' value back after SubmitChanges, so a new card's id stays 0 until then.
    ''' </summary>
    <Column(Storage:="_id", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            SetField(_id, value)
        End Set
    End Property

    <Column(Storage:="_intitule", DbType:="SmallInt")>
    Public Property intitule() As Short?
        Get
            Return _intitule
        End Get
        Set(ByVal value As Short?)
            SetField(_intitule, value)
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull:=False on a NOT NULL column: a new card needs nom set before SubmitChanges, or the
    ''' insert fails.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="NVarChar(50) NOT NULL", CanBeNull:=False)>
    Public Property nom() As String
        Get
            Return _nom
        End Get
        Set(ByVal value As String)
            SetField(_nom, value)
        End Set
    End Property

    <Column(Storage:="_prenom", DbType:="NVarChar(50)")>
    Public Property prenom() As String
        Get
            Return _prenom
        End Get
        Set(ByVal value As String)
            SetField(_prenom, value)
        End Set
    End Property

    <Column(Storage:="_tel", DbType:="NVarChar(20)")>
    Public Property tel() As String
        Get
            Return _tel
        End Get
        Set(ByVal value As String)
            SetField(_tel, value)
        End Set
    End Property

    <Column(Storage:="_mobile", DbType:="NVarChar(20)")>
    Public Property mobile() As String
        Get
            Return _mobile
        End Get
        Set(ByVal value As String)
            SetField(_mobile, value)
        End Set
    End Property

    <Column(Storage:="_adr", DbType:="NVarChar(100)")>
    Public Property adr() As String
        Get
            Return _adr
        End Get
        Set(ByVal value As String)
            SetField(_adr, value)
        End Set
    End Property

    <Column(Storage:="_adr2", DbType:="NVarChar(100)")>
    Public Property adr2() As String
        Get
            Return _adr2
        End Get
        Set(ByVal value As String)
            SetField(_adr2, value)
        End Set
    End Property

    <Column(Storage:="_cp", DbType:="NVarChar(10)")>
    Public Property cp() As String
        Get
            Return _cp
        End Get
        Set(ByVal value As String)
            SetField(_cp, value)
        End Set
    End Property

    <Column(Storage:="_ville", DbType:="NVarChar(50)")>
    Public Property ville() As String
        Get
            Return _ville
        End Get
        Set(ByVal value As String)
            SetField(_ville, value)
        End Set
    End Property

    <Column(Storage:="_pays", DbType:="NVarChar(50)")>
    Public Property pays() As String
        Get
            Return _pays
        End Get
        Set(ByVal value As String)
            SetField(_pays, value)
        End Set
    End Property

    <Column(Storage:="_email", DbType:="NVarChar(100)")>
    Public Property email() As String
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            SetField(_email, value)
        End Set
    End Property

    ''' <summary>
    ''' NVarChar(MAX): unlike the other text columns, this one has no length limit.
    ''' </summary>
    <Column(Storage:="_observations", DbType:="NVarChar(MAX)")>
    Public Property observations() As String
        Get
            Return _observations
        End Get
        Set(ByVal value As String)
            SetField(_observations, value)
        End Set
    End Property

    <Column(Storage:="_numInterne", DbType:="NVarChar(50)")>
    Public Property numInterne() As String
        Get
            Return _numInterne
        End Get
        Set(ByVal value As String)
            SetField(_numInterne, value)
        End Set
    End Property

    ''' <summary>
    ''' idMag is also ThisKey of the FournMag association, so this value ties a card to a FournMag
    ''' row.
    ''' </summary>
    <Column(Storage:="_idMag", DbType:="Int NOT NULL")>
    Public Property idMag() As Integer
        Get
            Return _idMag
        End Get
        Set(ByVal value As Integer)
            SetField(_idMag, value)
        End Set
    End Property

    <Column(Storage:="_dateCreation", DbType:="DateTime NOT NULL")>
    Public Property dateCreation() As Date
        Get
            Return _dateCreation
        End Get
        Set(ByVal value As Date)
            SetField(_dateCreation, value)
        End Set
    End Property

    <Column(Storage:="_dateModif", DbType:="DateTime")>
    Public Property dateModif() As Date?
        Get
            Return _dateModif
        End Get
        Set(ByVal value As Date?)
            SetField(_dateModif, value)
        End Set
    End Property

    ' printOpt is also written by label requests (Utils.AddFidelPrint) while a card is open.
    <Column(Storage:="_printOpt", DbType:="Int NOT NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property printOpt() As Integer
        Get
            Return _printOpt
        End Get
        Set(ByVal value As Integer)
            ' UpdateCheck.Never keeps printOpt out of the concurrency WHERE clause, so a value
            ' written elsewhere after this card was loaded causes no conflict. printOpt goes into
            ' the UPDATE only when this setter changed it, and then this entity's value overwrites
            ' the other write.
            SetField(_printOpt, value)
        End Set
    End Property

    <Column(Storage:="_moisNaiss", DbType:="SmallInt")>
    Public Property moisNaiss() As Short?
        Get
            Return _moisNaiss
        End Get
        Set(ByVal value As Short?)
            SetField(_moisNaiss, value)
        End Set
    End Property

    <Column(Storage:="_anneeNaiss", DbType:="SmallInt")>
    Public Property anneeNaiss() As Short?
        Get
            Return _anneeNaiss
        End Get
        Set(ByVal value As Short?)
            SetField(_anneeNaiss, value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal(5,4) keeps four decimals and one integer digit, so the largest value it stores is
    ''' 9.9999.
    ''' </summary>
    <Column(Storage:="_txFixe", DbType:="Decimal(5,4)")>
    Public Property txFixe() As Decimal?
        Get
            Return _txFixe
        End Get
        Set(ByVal value As Decimal?)
            SetField(_txFixe, value)
        End Set
    End Property

    ''' <summary>
    ''' Bit NOT NULL columns map to a plain Boolean, so these flags are False on a new card.
    ''' </summary>
    <Column(Storage:="_isOptOut", DbType:="Bit NOT NULL")>
    Public Property isOptOut() As Boolean
        Get
            Return _isOptOut
        End Get
        Set(ByVal value As Boolean)
            SetField(_isOptOut, value)
        End Set
    End Property

    <Column(Storage:="_isMailOptOut", DbType:="Bit NOT NULL")>
    Public Property isMailOptOut() As Boolean
        Get
            Return _isMailOptOut
        End Get
        Set(ByVal value As Boolean)
            SetField(_isMailOptOut, value)
        End Set
    End Property

    <Column(Storage:="_isWrongMobile", DbType:="Bit NOT NULL")>
    Public Property isWrongMobile() As Boolean
        Get
            Return _isWrongMobile
        End Get
        Set(ByVal value As Boolean)
            SetField(_isWrongMobile, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime: Nothing is stored as NULL.
    ''' </summary>
    <Column(Storage:="_dateModifOptOutMail", DbType:="DateTime")>
    Public Property dateModifOptOutMail() As Date?
        Get
            Return _dateModifOptOutMail
        End Get
        Set(ByVal value As Date?)
            SetField(_dateModifOptOutMail, value)
        End Set
    End Property

    <Column(Storage:="_dateModifOptOutSMS", DbType:="DateTime")>
    Public Property dateModifOptOutSMS() As Date?
        Get
            Return _dateModifOptOutSMS
        End Get
        Set(ByVal value As Date?)
            SetField(_dateModifOptOutSMS, value)
        End Set
    End Property

    ''' <summary>
    ''' Holds up to 50 characters, and the database rejects longer text at SubmitChanges.
    ''' </summary>
    <Column(Storage:="_mailValidationStatus", DbType:="NVarChar(50)")>
    Public Property mailValidationStatus() As String
        Get
            Return _mailValidationStatus
        End Get
        Set(ByVal value As String)
            SetField(_mailValidationStatus, value)
        End Set
    End Property

    <Column(Storage:="_mobileValidationStatus", DbType:="NVarChar(50)")>
    Public Property mobileValidationStatus() As String
        Get
            Return _mobileValidationStatus
        End Get
        Set(ByVal value As String)
            SetField(_mobileValidationStatus, value)
        End Set
    End Property

    ''' <summary>
    ''' The Int NOT NULL counters, like totMontant, are 0 on a new card.
    ''' </summary>
    <Column(Storage:="_nbrPassages", DbType:="Int NOT NULL")>
    Public Property nbrPassages() As Integer
        Get
            Return _nbrPassages
        End Get
        Set(ByVal value As Integer)
            SetField(_nbrPassages, value)
        End Set
    End Property

    <Column(Storage:="_nbrArticles", DbType:="Int NOT NULL")>
    Public Property nbrArticles() As Integer
        Get
            Return _nbrArticles
        End Get
        Set(ByVal value As Integer)
            SetField(_nbrArticles, value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,2): amounts are stored with two decimals.
    ''' </summary>
    <Column(Storage:="_totMontant", DbType:="Decimal(18,2) NOT NULL")>
    Public Property totMontant() As Decimal
        Get
            Return _totMontant
        End Get
        Set(ByVal value As Decimal)
            SetField(_totMontant, value)
        End Set
    End Property

    ''' <summary>
    ''' Many cards point to one FournMag, with ThisKey idMag on this side and OtherKey id on
    ''' FournMag. The property is read-only, so the link changes by setting idMag.
    ''' </summary>
    <Association(Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=True)>
    Public ReadOnly Property FournMag() As FournMag
        Get
            ' For a card the context loaded, Entity loads the matching FournMag on first read when
            ' deferred loading is on. For a card made with New, it is Nothing.
            Return _FournMag.Entity
        End Get
    End Property
End Class

''' <summary>
''' Rows of dbo.BonAchat. This entity declares no association, so idFidelite and idTicket are plain
''' values that queries must join on themselves.
''' </summary>
<Table(Name:="dbo.BonAchat")>
Public Class BonAchat
    Inherits FidelEntity

    Private _Id As Integer
    ''' <summary>
    ''' Nullable Int: a row may have no idFidelite, which is stored as NULL.
    ''' </summary>
    Private _idFidelite As Integer?
    Private _label As String
    Private _montant As Decimal
    ''' <summary>
    ''' Decimal(5,4), the same scale as CarteFidel.txFixe, so the largest value is 9.9999.
    ''' </summary>
    Private _pourcent As Decimal
    Private _montantMin As Decimal
    Private _dateCreation As Date
    Private _dateExpiration As Date?
    Private _codeBon As String
    Private _isUtilise As Boolean
    Private _idTicket As Integer?

    ''' <summary>
    ''' Identity key, generated by the database and read back after the insert, as on CarteFidel.
    ''' </summary>
    <Column(Storage:="_Id", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            SetField(_Id, value)
        End Set
    End Property

    <Column(Storage:="_idFidelite", DbType:="Int")>
    Public Property idFidelite() As Integer?
        Get
            Return _idFidelite
        End Get
        Set(ByVal value As Integer?)
            SetField(_idFidelite, value)
        End Set
    End Property

    <Column(Storage:="_label", DbType:="NVarChar(100)")>
    Public Property label() As String
        Get
            Return _label
        End Get
        Set(ByVal value As String)
            SetField(_label, value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,2): montant and montantMin keep two decimals.
    ''' </summary>
    <Column(Storage:="_montant", DbType:="Decimal(18,2) NOT NULL")>
    Public Property montant() As Decimal
        Get
            Return _montant
        End Get
        Set(ByVal value As Decimal)
            SetField(_montant, value)
        End Set
    End Property

    <Column(Storage:="_pourcent", DbType:="Decimal(5,4) NOT NULL")>
    Public Property pourcent() As Decimal
        Get
            Return _pourcent
        End Get
        Set(ByVal value As Decimal)
            SetField(_pourcent, value)
        End Set
    End Property

    <Column(Storage:="_montantMin", DbType:="Decimal(18,2) NOT NULL")>
    Public Property montantMin() As Decimal
        Get
            Return _montantMin
        End Get
        Set(ByVal value As Decimal)
            SetField(_montantMin, value)
        End Set
    End Property

    <Column(Storage:="_dateCreation", DbType:="DateTime NOT NULL")>
    Public Property dateCreation() As Date
        Get
            Return _dateCreation
        End Get
        Set(ByVal value As Date)
            SetField(_dateCreation, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable: Nothing stores NULL in dateExpiration.
    ''' </summary>
    <Column(Storage:="_dateExpiration", DbType:="DateTime")>
    Public Property dateExpiration() As Date?
        Get
            Return _dateExpiration
        End Get
        Set(ByVal value As Date?)
            SetField(_dateExpiration, value)
        End Set
    End Property

    <Column(Storage:="_codeBon", DbType:="NVarChar(50)")>
    Public Property codeBon() As String
        Get
            Return _codeBon
        End Get
        Set(ByVal value As String)
            SetField(_codeBon, value)
        End Set
    End Property

    ''' <summary>
    ''' Bit NOT NULL, so False on a new row.
    ''' </summary>
    <Column(Storage:="_isUtilise", DbType:="Bit NOT NULL")>
    Public Property isUtilise() As Boolean
        Get
            Return _isUtilise
        End Get
        Set(ByVal value As Boolean)
            SetField(_isUtilise, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int: Nothing is saved as NULL.
    ''' </summary>
    <Column(Storage:="_idTicket", DbType:="Int")>
    Public Property idTicket() As Integer?
        Get
            Return _idTicket
        End Get
        Set(ByVal value As Integer?)
            SetField(_idTicket, value)
        End Set
    End Property
End Class

''' <summary>
''' Rows of dbo.SMSModele, the target of the SMSBatch association through idModele.
''' </summary>
<Table(Name:="dbo.SMSModele")>
Public Class SMSModele
    Inherits FidelEntity

    Private _id As Integer
    Private _nom As String
    Private _contenu As String
    Private _inactif As Boolean

    ''' <summary>
    ''' Identity key, generated by the database and read back after the insert.
    ''' </summary>
    <Column(Storage:="_id", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            SetField(_id, value)
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL with CanBeNull:=False, so nom must be set before a template is inserted.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)>
    Public Property nom() As String
        Get
            Return _nom
        End Get
        Set(ByVal value As String)
            SetField(_nom, value)
        End Set
    End Property

    ''' <summary>
    ''' NVarChar(MAX) text with no length limit.
    ''' </summary>
    <Column(Storage:="_contenu", DbType:="NVarChar(MAX)")>
    Public Property contenu() As String
        Get
            Return _contenu
        End Get
        Set(ByVal value As String)
            SetField(_contenu, value)
        End Set
    End Property

    ''' <summary>
    ''' Bit NOT NULL, so False on a new template.
    ''' </summary>
    <Column(Storage:="_inactif", DbType:="Bit NOT NULL")>
    Public Property inactif() As Boolean
        Get
            Return _inactif
        End Get
        Set(ByVal value As Boolean)
            SetField(_inactif, value)
        End Set
    End Property
End Class

''' <summary>
''' Rows of dbo.SMSBatch, each pointing to its template through idModele.
''' </summary>
<Table(Name:="dbo.SMSBatch")>
Public Class SMSBatch
    Inherits FidelEntity

    Private _id As Integer
    ''' <summary>
    ''' A second identifier beside the identity id. It is NVarChar(36) NOT NULL, so before an insert
    ''' it must be set and hold at most 36 characters.
    ''' </summary>
    Private _idBatch As String
    Private _nom As String
    ''' <summary>
    ''' ThisKey of the SMSModele association below.
    ''' </summary>
    Private _idModele As Integer
    Private _dateCreation As Date
    ''' <summary>
    ''' Not nullable, like dateCreation. Both must be set before an insert, since Date's default is
    ''' below the DateTime range.
    ''' </summary>
    Private _dateEnvoi As Date
    Private _nombreClients As Integer
    Private _nombreSMS As Integer
    Private _SMSModele As System.Data.Linq.EntityRef(Of SMSModele)

    <Column(Storage:="_id", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            SetField(_id, value)
        End Set
    End Property

    <Column(Storage:="_idBatch", DbType:="NVarChar(36) NOT NULL", CanBeNull:=False)>
    Public Property idBatch() As String
        Get
            Return _idBatch
        End Get
        Set(ByVal value As String)
            SetField(_idBatch, value)
        End Set
    End Property

    <Column(Storage:="_nom", DbType:="NVarChar(100)")>
    Public Property nom() As String
        Get
            Return _nom
        End Get
        Set(ByVal value As String)
            SetField(_nom, value)
        End Set
    End Property

    <Column(Storage:="_idModele", DbType:="Int NOT NULL")>
    Public Property idModele() As Integer
        Get
            Return _idModele
        End Get
        Set(ByVal value As Integer)
            SetField(_idModele, value)
        End Set
    End Property

    <Column(Storage:="_dateCreation", DbType:="DateTime NOT NULL")>
    Public Property dateCreation() As Date
        Get
            Return _dateCreation
        End Get
        Set(ByVal value As Date)
            SetField(_dateCreation, value)
        End Set
    End Property

    <Column(Storage:="_dateEnvoi", DbType:="DateTime NOT NULL")>
    Public Property dateEnvoi() As Date
        Get
            Return _dateEnvoi
        End Get
        Set(ByVal value As Date)
            SetField(_dateEnvoi, value)
        End Set
    End Property

    ''' <summary>
    ''' Counts stored as Int NOT NULL, so 0 on a new batch.
    ''' </summary>
    <Column(Storage:="_nombreClients", DbType:="Int NOT NULL")>
    Public Property nombreClients() As Integer
        Get
            Return _nombreClients
        End Get
        Set(ByVal value As Integer)
            SetField(_nombreClients, value)
        End Set
    End Property

    <Column(Storage:="_nombreSMS", DbType:="Int NOT NULL")>
    Public Property nombreSMS() As Integer
        Get
            Return _nombreSMS
        End Get
        Set(ByVal value As Integer)
            SetField(_nombreSMS, value)
        End Set
    End Property

    ''' <summary>
    ''' Many batches point to one template, with idModele here matching SMSModele.id. The property
    ''' is read-only, so the template changes by setting idModele.
    ''' </summary>
    <Association(Storage:="_SMSModele", ThisKey:="idModele", OtherKey:="id", IsForeignKey:=True)>
    Public ReadOnly Property SMSModele() As SMSModele
        Get
            ' Entity is Nothing for a batch made with New that the context did not load.
            Return _SMSModele.Entity
        End Get
    End Property
End Class

''' <summary>
''' Rows of dbo.SMSBatchFidel, each tying a batch number to one card.
''' </summary>
<Table(Name:="dbo.SMSBatchFidel")>
Public Class SMSBatchFidel
    Inherits FidelEntity

    Private _id As Integer
    ''' <summary>
    ''' An Int column, while SMSBatch.idBatch is NVarChar(36). No association is declared on it, so
    ''' queries must join it themselves.
    ''' </summary>
    Private _IdBatch As Integer
    Private _idCarteFidel As Integer
    Private _CarteFidel As System.Data.Linq.EntityRef(Of CarteFidel)

    <Column(Storage:="_id", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            SetField(_id, value)
        End Set
    End Property

    <Column(Storage:="_IdBatch", DbType:="Int NOT NULL")>
    Public Property IdBatch() As Integer
        Get
            Return _IdBatch
        End Get
        Set(ByVal value As Integer)
            SetField(_IdBatch, value)
        End Set
    End Property

    ''' <summary>
    ''' ThisKey of the CarteFidel association below.
    ''' </summary>
    <Column(Storage:="_idCarteFidel", DbType:="Int NOT NULL")>
    Public Property idCarteFidel() As Integer
        Get
            Return _idCarteFidel
        End Get
        Set(ByVal value As Integer)
            SetField(_idCarteFidel, value)
        End Set
    End Property

    ''' <summary>
    ''' Many rows point to one card, with idCarteFidel matching CarteFidel.id. The property is
    ''' read-only, so the card changes by setting idCarteFidel.
    ''' </summary>
    <Association(Storage:="_CarteFidel", ThisKey:="idCarteFidel", OtherKey:="id", IsForeignKey:=True)>
    Public ReadOnly Property CarteFidel() As CarteFidel
        Get
            ' Entity is Nothing for a row made with New that the context did not load.
            Return _CarteFidel.Entity
        End Get
    End Property
End Class

''' <summary>
''' Rows of dbo.FournMag, reached from CarteFidel.FournMag. The context has no table property for
''' this type, so direct queries use GetTable(Of FournMag).
''' </summary>
<Table(Name:="dbo.FournMag")>
Public Class FournMag
    Inherits FidelEntity

    Private _id As Integer
    Private _raison_sociale As String

    ''' <summary>
    ''' The primary key has no IsDbGenerated, so the database does not generate it and an inserted
    ''' row needs id set first.
    ''' </summary>
    <Column(Storage:="_id", DbType:="Int NOT NULL", IsPrimaryKey:=True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            SetField(_id, value)
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL with CanBeNull:=False, so raison_sociale must be set before an insert.
    ''' </summary>
    <Column(Storage:="_raison_sociale", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)>
    Public Property raison_sociale() As String
        Get
            Return _raison_sociale
        End Get
        Set(ByVal value As String)
            SetField(_raison_sociale, value)
        End Set
    End Property
End Class
