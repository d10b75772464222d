CREATE TABLE Courses (
  course_id TEXT PRIMARY KEY,
  title TEXT,
  department TEXT,
  dyear TEXT,
  term TEXT,
  credits TEXT
);
INSERT INTO Courses VALUES ('INFO101', 'Introduction to Computing', 'INFO', '2001', 'A', '3');
INSERT INTO Courses VALUES ('INFO210', 'Databases', 'INFO', '2001', 'A', '4');
INSERT INTO Courses VALUES ('INFO315', 'Web Services', 'INFO', '2001', 'A', '3');
INSERT INTO Courses VALUES ('INFO220', 'Networks', 'INFO', '2001', 'B', '3');
INSERT INTO Courses VALUES ('INFO102', 'Programming I', 'INFO', '2000', 'A', '3');
INSERT INTO Courses VALUES ('MATH101', 'Calculus', 'MATH', '2001', 'A', '4');
