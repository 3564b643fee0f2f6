-- The book exchange (f_000_Main.Buttons, .SendBooks, .GetBooksAndRequests: request a book, send it, receive it), beyond 01_schema.sql.
-- The program writes a request (Requests), sends what stands in its sending list (AllBooks) and receives what
-- stands in its list of sent books (SentBooks); the server joins the three.

-- The request row is saved through the command builder with ReqDate and Status unset (NULL): they take their
-- defaults. The owner's copy of the book then waits in the owner's sending list, for the one who asked: its
-- name (BookSendData), the book's name (BookInternID) and the copy's format, the file's extension (BookFileType).
-- A copy already sent keeps its row (BookID), so that the file the sender picked for it (BooksBinding.xml, by
-- BookID) serves again; a copy still waiting for another gets a row of its own.
CREATE TRIGGER Requests_Defaults BEFORE INSERT ON Requests FOR EACH ROW
  SET NEW.ReqText = COALESCE(NEW.ReqText, ''), NEW.ReqDate = COALESCE(NEW.ReqDate, NOW(3)),
      NEW.Status = COALESCE(NEW.Status, 0);

DELIMITER //
CREATE TRIGGER Requests_AllBooks AFTER INSERT ON Requests FOR EACH ROW
BEGIN
  DECLARE Sent INT;
  SELECT MIN(a.BookID) INTO Sent FROM AllBooks a JOIN Descriptions d ON d.DescID = a.DescID
  WHERE d.UserID = NEW.ToUser AND d.BookID = NEW.BookID AND a.BookConfirmSend = 1;
  IF Sent IS NULL THEN
    INSERT INTO AllBooks (BookInternID, BookSendData, BookFileType, BookOwner, DescID, ToUser)
    SELECT b.Name, u.UserName, d.Fmt, NEW.ToUser, d.DescID, NEW.FromUser
    FROM Descriptions d JOIN Books b ON b.BookID = d.BookID JOIN Users u ON u.Id = NEW.FromUser
    WHERE d.UserID = NEW.ToUser AND d.BookID = NEW.BookID
    ORDER BY d.DescID LIMIT 1;
  ELSE
    UPDATE AllBooks SET BookSendData = (SELECT UserName FROM Users WHERE Id = NEW.FromUser), ToUser = NEW.FromUser,
                        BookConfirmSend = 0, BookSendChkSum = ''
    WHERE BookID = Sent;
  END IF;
END//
DELIMITER ;

-- Sending writes the uploaded file's name (BookSendChkSum, "<key> <file name>") in the same transaction as the
-- upload: the book leaves the sending list (BookConfirmSend 1) and waits for the one who asked in SentBooks.
CREATE TRIGGER AllBooks_Sent BEFORE UPDATE ON AllBooks FOR EACH ROW
  SET NEW.BookConfirmSend = IF(NEW.BookSendChkSum <> OLD.BookSendChkSum AND NEW.BookSendChkSum <> '', 1,
                               NEW.BookConfirmSend);

CREATE TRIGGER AllBooks_SentBooks AFTER UPDATE ON AllBooks FOR EACH ROW
  INSERT INTO SentBooks (BookId, BookCode, UserId, OwnerId, OwnerName, ServerPath, FileName)
  SELECT NEW.BookID, COALESCE(b.Code, NEW.BookID), NEW.ToUser, NEW.BookOwner, u.UserName, NEW.BookSendChkSum,
         SUBSTRING(NEW.BookSendChkSum, LOCATE(' ', NEW.BookSendChkSum) + 1)
  FROM Users u LEFT JOIN Descriptions d ON d.DescID = NEW.DescID LEFT JOIN Books b ON b.BookID = d.BookID
  WHERE u.Id = NEW.BookOwner AND NEW.BookSendChkSum <> OLD.BookSendChkSum AND NEW.BookSendChkSum <> '';

-- The seed's requests, loaded after the triggers above so that they get what a new request gets.
INSERT INTO Requests (FromUser, ToUser, BookID, ReqText) VALUES
 (4, 1, 1, 'Reader4'), (3, 1, 2, 'Developer3');
