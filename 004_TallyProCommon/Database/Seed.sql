-- TallyPro seed: company 1, its administrator user and the access levels the screens test.
-- The administrator's password is stored hashed (PasswordHashed = 1): PBKDF2-SHA1, 1000 iterations,
-- "iterations:base64(salt):base64(hash)". The company's own settings come from TpCompany.ConfigureNew.
INSERT INTO [dbo].[csl_Companies] ([csl_Company], [Code], [Name], [Email], [Configured]) VALUES (1, N'DEMO', N'Demo Practice', N'admin@example.com', 0)
GO
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 1, N'User')
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 5, N'Manager')
INSERT INTO [dbo].[csl_UserAccessLevels] ([csl_Company], [AccessLevel], [Name]) VALUES (1, 9, N'Administrator')
GO
INSERT INTO [dbo].[csl_Users] ([csl_Company], [Number], [LogCode], [Password], [PasswordHashed], [AccessLevel], [FirstName], [LastName], [EMail], [LineManager], [DataFilterID], [Roles], [LockedOut], [FailedLogins], [DesktopAccess])
VALUES (1, 1, N'ADMIN', N'1000:KVNdLxCP5cJ3dlIRe0sXCpc2FXMFgDDX:TQETksg+0VXIXyRUZeQIhmc/BA6DJKwf', 1, 9, N'System', N'Administrator', N'admin@example.com', 1, -1, N'ADMIN', 0, 0, 1)
GO
