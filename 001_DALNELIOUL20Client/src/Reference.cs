#pragma warning disable 1591

namespace DALNELIO.UL20Client {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.ServiceModel;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    [Serializable()]
    public partial class StorageStats {
        
        private string sizeInBytesField;
        
        private string lastModifiedDateField;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string sizeInBytes {
            get {
                return this.sizeInBytesField;
            }
            set {
                this.sizeInBytesField = value;
            }
        }
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public string lastModifiedDate {
            get {
                return this.lastModifiedDateField;
            }
            set {
                this.lastModifiedDateField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="isDirectoryResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class isDirectoryResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public bool @return;
        
        public isDirectoryResponse() {
        }
        
        public isDirectoryResponse(bool @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="isFile", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class isFileRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fileSystemNode;
        
        public isFileRequest() {
        }
        
        public isFileRequest(string userMemberId, FileSystemNode fileSystemNode) {
            this.userMemberId = userMemberId;
            this.fileSystemNode = fileSystemNode;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="isFileResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class isFileResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public bool @return;
        
        public isFileResponse() {
        }
        
        public isFileResponse(bool @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="isUpResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class isUpResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public bool @return;
        
        public isUpResponse() {
        }
        
        public isUpResponse(bool @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="move", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class moveRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fromFileSystemNode;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=2)]
        public FileSystemNode toFileSystemNode;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=3)]
        public bool overwriteIfExists;
        
        public moveRequest() {
        }
        
        public moveRequest(string userMemberId, FileSystemNode fromFileSystemNode, FileSystemNode toFileSystemNode, bool overwriteIfExists) {
            this.userMemberId = userMemberId;
            this.fromFileSystemNode = fromFileSystemNode;
            this.toFileSystemNode = toFileSystemNode;
            this.overwriteIfExists = overwriteIfExists;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="moveResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class moveResponse {
        
        public moveResponse() {
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getFileDownloadLocation", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getFileDownloadLocationRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fileSystemNode;
        
        public getFileDownloadLocationRequest() {
        }
        
        public getFileDownloadLocationRequest(string userMemberId, FileSystemNode fileSystemNode) {
            this.userMemberId = userMemberId;
            this.fileSystemNode = fileSystemNode;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getFileDownloadLocationResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getFileDownloadLocationResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string @return;
        
        public getFileDownloadLocationResponse() {
        }
        
        public getFileDownloadLocationResponse(string @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="computeStats", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class computeStatsRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fileSystemNode;
        
        public computeStatsRequest() {
        }
        
        public computeStatsRequest(string userMemberId, FileSystemNode fileSystemNode) {
            this.userMemberId = userMemberId;
            this.fileSystemNode = fileSystemNode;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="computeStatsResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class computeStatsResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public StorageStats @return;
        
        public computeStatsResponse() {
        }
        
        public computeStatsResponse(StorageStats @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getVisibleLibrariesResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getVisibleLibrariesResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public VisibleLibraries @return;
        
        public getVisibleLibrariesResponse() {
        }
        
        public getVisibleLibrariesResponse(VisibleLibraries @return) {
            this.@return = @return;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="absolutePath", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class absolutePathRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fileSystemNode;
        
        public absolutePathRequest() {
        }
        
        public absolutePathRequest(string userMemberId, FileSystemNode fileSystemNode) {
            this.userMemberId = userMemberId;
            this.fileSystemNode = fileSystemNode;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="listDirectoryContentsResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class listDirectoryContentsResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public DirectoryContents @return;
        
        public listDirectoryContentsResponse() {
        }
        
        public listDirectoryContentsResponse(DirectoryContents @return) {
            this.@return = @return;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getFileSystemPrivileges", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getFileSystemPrivilegesRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=1)]
        public FileSystemNode fileSystemNode;
        
        public getFileSystemPrivilegesRequest() {
        }
        
        public getFileSystemPrivilegesRequest(string userMemberId, FileSystemNode fileSystemNode) {
            this.userMemberId = userMemberId;
            this.fileSystemNode = fileSystemNode;
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    public partial class VisibleLibraries {
        
        private UserAccount userAccountField;
        
        private UserAccount[] parentAccountsField;
        
        private UserAccount[] managedAccountsField;
        
        private SharedCollections sharedCollectionsField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public UserAccount userAccount {
            get {
                return this.userAccountField;
            }
            set {
                this.userAccountField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("parentAccounts", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=1)]
        public UserAccount[] parentAccounts {
            get {
                return this.parentAccountsField;
            }
            set {
                this.parentAccountsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("managedAccounts", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=2)]
        public UserAccount[] managedAccounts {
            get {
                return this.managedAccountsField;
            }
            set {
                this.managedAccountsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=3)]
        public SharedCollections sharedCollections {
            get {
                return this.sharedCollectionsField;
            }
            set {
                this.sharedCollectionsField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    public partial class UserAccount {
        
        private string memberIdField;
        
        private string firstNameField;
        
        private string lastNameField;
        
        private string usernameField;
        
        private string[] organizationsField;
        
        private bool parentAccountExistsField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string memberId {
            get {
                return this.memberIdField;
            }
            set {
                this.memberIdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public string firstName {
            get {
                return this.firstNameField;
            }
            set {
                this.firstNameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public string lastName {
            get {
                return this.lastNameField;
            }
            set {
                this.lastNameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=3)]
        public string username {
            get {
                return this.usernameField;
            }
            set {
                this.usernameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("organizations", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=4)]
        public string[] organizations {
            get {
                return this.organizationsField;
            }
            set {
                this.organizationsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=5)]
        public bool parentAccountExists {
            get {
                return this.parentAccountExistsField;
            }
            set {
                this.parentAccountExistsField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    public partial class SharedCollections {
        
        private string memberIdField;
        
        private string[] collectionNamesField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string memberId {
            get {
                return this.memberIdField;
            }
            set {
                this.memberIdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("collectionNames", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=1)]
        public string[] collectionNames {
            get {
                return this.collectionNamesField;
            }
            set {
                this.collectionNamesField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    public partial class DirectoryContents {
        
        private string[] directoriesField;
        
        private string[] filesField;
        
        private FileSystemPrivileges fileSystemPrivilegesField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("directories", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=0)]
        public string[] directories {
            get {
                return this.directoriesField;
            }
            set {
                this.directoriesField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("files", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true, Order=1)]
        public string[] files {
            get {
                return this.filesField;
            }
            set {
                this.filesField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public FileSystemPrivileges fileSystemPrivileges {
            get {
                return this.fileSystemPrivilegesField;
            }
            set {
                this.fileSystemPrivilegesField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fireflyback.vendor.example/")]
    public partial class FileSystemPrivileges {
        
        private bool listDirectoryContentsAllowedField;
        
        private bool createDirectoryAllowedField;
        
        private bool existsAllowedField;
        
        private bool deleteAllowedField;
        
        private bool copyFromAllowedField;
        
        private bool copyToAllowedField;
        
        private bool moveFromAllowedField;
        
        private bool moveToAllowedField;
        
        private bool computeStatsAllowedField;
        
        private bool downloadAllowedField;
        
        private bool uploadAllowedField;
        
        private bool absolutePathAllowedField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public bool listDirectoryContentsAllowed {
            get {
                return this.listDirectoryContentsAllowedField;
            }
            set {
                this.listDirectoryContentsAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public bool createDirectoryAllowed {
            get {
                return this.createDirectoryAllowedField;
            }
            set {
                this.createDirectoryAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public bool existsAllowed {
            get {
                return this.existsAllowedField;
            }
            set {
                this.existsAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=3)]
        public bool deleteAllowed {
            get {
                return this.deleteAllowedField;
            }
            set {
                this.deleteAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=4)]
        public bool copyFromAllowed {
            get {
                return this.copyFromAllowedField;
            }
            set {
                this.copyFromAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=5)]
        public bool copyToAllowed {
            get {
                return this.copyToAllowedField;
            }
            set {
                this.copyToAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=6)]
        public bool moveFromAllowed {
            get {
                return this.moveFromAllowedField;
            }
            set {
                this.moveFromAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=7)]
        public bool moveToAllowed {
            get {
                return this.moveToAllowedField;
            }
            set {
                this.moveToAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=8)]
        public bool computeStatsAllowed {
            get {
                return this.computeStatsAllowedField;
            }
            set {
                this.computeStatsAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=9)]
        public bool downloadAllowed {
            get {
                return this.downloadAllowedField;
            }
            set {
                this.downloadAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=10)]
        public bool uploadAllowed {
            get {
                return this.uploadAllowedField;
            }
            set {
                this.uploadAllowedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=11)]
        public bool absolutePathAllowed {
            get {
                return this.absolutePathAllowedField;
            }
            set {
                this.absolutePathAllowedField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getBatchUploadBaseDirectory", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getBatchUploadBaseDirectoryRequest {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string userMemberId;
        
        public getBatchUploadBaseDirectoryRequest() {
        }
        
        public getBatchUploadBaseDirectoryRequest(string userMemberId) {
            this.userMemberId = userMemberId;
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [MessageContract(WrapperName="getBatchUploadBaseDirectoryResponse", WrapperNamespace="http://fireflyback.vendor.example/", IsWrapped=true)]
    [DebuggerStepThroughAttribute()]
    public partial class getBatchUploadBaseDirectoryResponse {
        
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fireflyback.vendor.example/", Order=0)]
        public string @return;
        
        public getBatchUploadBaseDirectoryResponse() {
        }
        
        public getBatchUploadBaseDirectoryResponse(string @return) {
            this.@return = @return;
        }
    }
}
#pragma warning restore 1591
