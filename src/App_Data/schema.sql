-- The portal's tables that the page reads and writes, in their plainest form.
CREATE TABLE [PR_ADDomains] (ADDomainNetBIOS TEXT NOT NULL, FQDN TEXT NOT NULL, DomainControllerFQDN TEXT);
CREATE TABLE [SecurityAdminRoles] (UserID TEXT NOT NULL, Role TEXT NOT NULL);
CREATE TABLE [DebugInfo] (DateTime TEXT NOT NULL, UserID TEXT, Category TEXT, Message TEXT, Type TEXT);
