-- Sign-in: the Users columns that f_010_Login names (Id, UserName, UserPass, UserEMail) and those
-- that LogUser and GetNewPas name (UserID, xName, Pass/PASS, Cpass, Mail, Cmail) are one table. These triggers
-- keep each pair equal, whichever side writes: a registration (INSERT from f_010_Login), an account change
-- (UPDATE of UserName/UserPass/UserEMail from f_010_Login) or a forced password change (UPDATE of PASS from
-- GetNewPas), which also ends the forced change (NewPass, column 11 of DT_UserData).
-- The INSERT of f_010_Login gives values only for Id, UserName, UserPass, UserEMail and IsManager: the other
-- NOT NULL columns keep their defaults.

CREATE TRIGGER Users_Same_Ins BEFORE INSERT ON Users FOR EACH ROW
  SET NEW.UserID = NEW.Id,
      NEW.xName = COALESCE(NULLIF(NEW.xName, ''), NEW.UserName, ''),
      NEW.Pass = COALESCE(NEW.UserPass, ''),
      NEW.Cpass = COALESCE(NEW.UserPass, ''),
      NEW.Mail = COALESCE(NEW.UserEMail, ''),
      NEW.Cmail = COALESCE(NEW.UserEMail, ''),
      NEW.NewPass = COALESCE(NEW.NewPass, 0),
      NEW.IsManager = COALESCE(NEW.IsManager, 0),
      NEW.IP1 = COALESCE(NEW.IP1, ''),
      NEW.IP2 = COALESCE(NEW.IP2, ''),
      NEW.Deleted = COALESCE(NEW.Deleted, 0),
      NEW.HideBooks = COALESCE(NEW.HideBooks, 0);

CREATE TRIGGER Users_Same_Upd BEFORE UPDATE ON Users FOR EACH ROW
  SET NEW.NewPass = IF(NEW.Pass <> OLD.Pass, 0, NEW.NewPass),
      NEW.UserPass = IF(NEW.Pass <> OLD.Pass, NEW.Pass, NEW.UserPass),
      NEW.Pass = COALESCE(NEW.UserPass, ''),
      NEW.Cpass = COALESCE(NEW.UserPass, ''),
      NEW.UserEMail = IF(NEW.Mail <> OLD.Mail, NEW.Mail, NEW.UserEMail),
      NEW.Mail = COALESCE(NEW.UserEMail, ''),
      NEW.Cmail = COALESCE(NEW.UserEMail, ''),
      NEW.xName = IF(NOT (NEW.UserName <=> OLD.UserName), COALESCE(NEW.UserName, ''), NEW.xName),
      NEW.UserID = NEW.Id;
