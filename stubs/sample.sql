-- Sample rows for src/App_Data/schema.sql, beside the sample directory (directory.ldif): the domains and the
-- security administrators' roles. LAB's domain controller is one that the directory stand-in doesn't serve.
INSERT INTO [PR_ADDomains] VALUES ('CORP', 'corp.example.com', 'dc1.corp.example.com');
INSERT INTO [PR_ADDomains] VALUES ('EMEA', 'emea.corp.example.com', NULL);
INSERT INTO [PR_ADDomains] VALUES ('LAB', 'lab.example.net', 'dc1.lab.example.net');
INSERT INTO [SecurityAdminRoles] VALUES ('admin', 'PR Security Groups');
INSERT INTO [SecurityAdminRoles] VALUES ('auditor', 'PR Auditing');
