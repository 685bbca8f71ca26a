CREATE TABLE sections (id INTEGER PRIMARY KEY, identifier TEXT NOT NULL, technical INTEGER NOT NULL DEFAULT 0, specialities TEXT);
CREATE TABLE classes (id INTEGER PRIMARY KEY, classname TEXT NOT NULL, level INTEGER NOT NULL, cycle INTEGER NOT NULL, sections_id INTEGER NOT NULL);
CREATE TABLE series (id INTEGER PRIMARY KEY, series_name TEXT NOT NULL, fullname TEXT, sections_id INTEGER NOT NULL);
CREATE TABLE streams (id INTEGER PRIMARY KEY, name TEXT NOT NULL, sections_id INTEGER NOT NULL);
CREATE TABLE subjects (id INTEGER PRIMARY KEY, subject_title TEXT NOT NULL, sections_id INTEGER NOT NULL, shared INTEGER NOT NULL DEFAULT 0);
CREATE TABLE class_series (classes_id INTEGER NOT NULL, series_id INTEGER NOT NULL, streams_id INTEGER NOT NULL, maximum INTEGER NOT NULL, sections_id INTEGER NOT NULL);
CREATE TABLE subject_offers (subjects_id INTEGER NOT NULL, classes_id INTEGER NOT NULL, series_id INTEGER NOT NULL, ay_id INTEGER NOT NULL, subject_type_id INTEGER NOT NULL, subject_status_id INTEGER NOT NULL, coef INTEGER NOT NULL, ppd INTEGER NOT NULL, dpw INTEGER NOT NULL, sections_id INTEGER NOT NULL);
INSERT INTO sections VALUES (1, 'General Education', 0, 'Series'), (2, 'Technical Education', 1, 'Trades');
INSERT INTO classes VALUES (1, 'Form 1', 1, 1, 1), (2, 'Form 2', 2, 1, 1), (3, 'Form 3', 3, 1, 1), (4, 'Form 4', 4, 1, 1), (5, 'Form 5', 5, 1, 1),
 (6, 'Lower Sixth', 6, 2, 1), (7, 'Upper Sixth', 7, 2, 1),
 (8, 'Form 1', 1, 1, 2), (9, 'Form 2', 2, 1, 2), (10, 'Form 3', 3, 1, 2);
INSERT INTO series VALUES (1, 'GEN', 'General', 1), (2, 'ART', 'Arts', 1), (3, 'SCI', 'Science', 1),
 (4, 'ELEC', 'Electricity', 2), (5, 'MECH', 'Mechanics', 2);
INSERT INTO streams VALUES (1, 'A', 1), (2, 'A', 2);
INSERT INTO subjects VALUES (1, 'English Language', 1, 0), (2, 'French', 1, 0), (3, 'Mathematics', 1, 0), (4, 'Physics', 1, 0),
 (5, 'Chemistry', 1, 0), (6, 'Biology', 1, 0), (7, 'History', 1, 0), (8, 'Geography', 1, 0),
 (9, 'English Language', 2, 0), (10, 'Mathematics', 2, 0), (11, 'Technical Drawing', 2, 0), (12, 'Electricity', 2, 0), (13, 'Mechanics', 2, 0);
-- Forms 1-5 follow the general series, the sixth forms Arts or Science; technical forms one trade each.
INSERT INTO class_series VALUES (1, 1, 1, 60, 1), (2, 1, 1, 60, 1), (3, 1, 1, 60, 1), (4, 1, 1, 60, 1), (5, 1, 1, 60, 1),
 (6, 2, 1, 60, 1), (6, 3, 1, 60, 1), (7, 2, 1, 60, 1), (7, 3, 1, 60, 1),
 (8, 4, 2, 40, 2), (8, 5, 2, 40, 2), (9, 4, 2, 40, 2), (9, 5, 2, 40, 2), (10, 4, 2, 40, 2), (10, 5, 2, 40, 2);
-- General forms: six common subjects; sixth forms by series; technical forms by trade.
INSERT INTO subject_offers SELECT s.id, c.id, 1, 1, CASE WHEN s.id <= 2 OR s.id IN (7, 8) THEN 1 ELSE 2 END, 1, CASE WHEN s.id <= 3 THEN 4 ELSE 2 END, 1, 4, 1
 FROM classes c, subjects s WHERE c.sections_id = 1 AND c.level <= 5 AND s.id IN (1, 2, 3, 4, 7, 8);
INSERT INTO subject_offers SELECT s.id, c.id, 2, 1, CASE WHEN s.id <= 2 OR s.id IN (7, 8) THEN 1 ELSE 2 END, 1, 3, 1, 4, 1
 FROM classes c, subjects s WHERE c.level > 5 AND s.id IN (1, 2, 7, 8);
INSERT INTO subject_offers SELECT s.id, c.id, 3, 1, CASE WHEN s.id <= 2 THEN 1 ELSE 2 END, 1, CASE WHEN s.id <= 2 THEN 2 ELSE 4 END, 1, 4, 1
 FROM classes c, subjects s WHERE c.level > 5 AND s.id IN (1, 2, 3, 4, 5, 6);
INSERT INTO subject_offers SELECT s.id, c.id, r.id, 1, CASE WHEN s.id = 9 THEN 1 ELSE 2 END, 1, CASE WHEN s.id IN (9, 10) THEN 3 ELSE 4 END, 1, 4, 2
 FROM classes c, subjects s, series r WHERE c.sections_id = 2 AND r.sections_id = 2 AND s.sections_id = 2 AND (s.id IN (9, 10, 11) OR (s.id = 12 AND r.id = 4) OR (s.id = 13 AND r.id = 5));
