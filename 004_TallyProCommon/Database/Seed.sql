-- TallyPro seed: company 1, its administrator user and the access levels the screens test.
-- The administrator (ADMIN, password admin) is stored hashed (PasswordHashed = 1) by Tools' PasswordEncrypter.CreateHash:
-- PBKDF2-SHA1, 10000 iterations, "iterations:base64(salt):base64(hash)". The company's own settings come from TpCompany.ConfigureNew.
INSERT INTO [dbo].[csl_Companies] ([csl_Company], [Code], [Name], [Email], [Configured]) VALUES (1, N'DEMO', N'Demo Practice', N'admin@example.com', 0)
GO
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 1, N'User')
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 5, N'Manager')
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 9, N'Administrator')
GO
INSERT INTO [dbo].[csl_Users] ([csl_Company], [Number], [LogCode], [Password], [PasswordHashed], [AccessLevel], [FirstName], [LastName], [EMail], [LineManager], [DataFilterID], [Roles], [LockedOut], [FailedLogins], [DesktopAccess])
VALUES (1, 1, N'ADMIN', N'10000:j3nz9bIrq7HOUO1QdwRUkU2KJZHSt8n2:R5l3PMmhou8UnHe5AOFqsAD7iU4pPufK', 1, 9, N'System', N'Administrator', N'admin@example.com', 1, -1, N'ADMIN', 0, 0, 1)
GO
