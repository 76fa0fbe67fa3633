-- MT0402 seed rows for company 1 (loaded by db/setup.sh when the masters are empty).

INSERT INTO TENPO (KAISYA, CD, NM) VALUES
    (1,    1, '本店'),
    (1,    2, '駅前店'),
    (1,    3, '郊外店'),
    (1, 1001, '倉庫');

INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LVL) VALUES
    (1, 1, '山田太郎',    0, 1),
    (1, 2, '佐藤花子', 1234, 3),
    (1, 3, '鈴木一郎',    0, 2);

INSERT INTO BUMON (KAISYA, CD, NM, IKUBN, SIRTAX, TAXRATE) VALUES
    (1, 10, '食品',     0, 0,  8),
    (1, 20, '衣料',     0, 1, 10),
    (1, 30, '雑貨',     0, 0, 10),
    (1, 40, '非課税品', 0, 2,  0),
    (1, 50, '家電',     0, 0, 10);

INSERT INTO IDOTZ_SEQ (KAISYA, NEXTNO) VALUES (1, 1)
    ON CONFLICT (KAISYA) DO NOTHING;
